' Stand-in of the Topal server's API: the records (clients, fiscal years, accounts, cost centres, transactions, postings, charts of accounts) read from the local data file.
Imports System.IO
Imports System.Xml
Imports TopalTypes

Namespace TopalServerAPI

    ''' <summary>
    ''' A client (Mandant) with its fiscal years; its accounts, cost centres and transactions
    ''' are read by the Manager's Load methods.
    ''' </summary>
    Public Class Client
        Inherits TzDataRow

        Friend Sub New(ByVal source As XmlElement)
            MyBase.New({"ID"}, source)
            For Each element As XmlElement In source.SelectNodes("FiscalYear")
                Me._fiscalYears.Add(New FiscalYear(element))
            Next
        End Sub

        Public ReadOnly Property FiscalYears() As DataRowList(Of FiscalYear)
            Get
                Return Me._fiscalYears
            End Get
        End Property

        Private ReadOnly _fiscalYears As New DataRowList(Of FiscalYear)
    End Class

    Public Class FiscalYear
        Inherits TzDataRow

        Friend Sub New(ByVal source As XmlElement)
            MyBase.New({"ID", "Start", "End"}, source)
        End Sub

        ''' <summary>
        ''' True when the day lies in this fiscal year, first and last day included.
        ''' </summary>
        Friend Function Contains(ByVal day As Date) As Boolean
            Return day.Date >= Me.Cells(1).DateValue.Date AndAlso day.Date <= Me.Cells(2).DateValue.Date
        End Function
    End Class

    ''' <summary>
    ''' AccTypeFID: 1 assets, 2 liabilities, 3 expense, 4 revenue.
    ''' </summary>
    Public Class Account
        Inherits TzDataRow

        Friend Sub New(ByVal source As XmlElement)
            MyBase.New({"ID", "Code", "Name", "AccTypeFID", "IsInactiv"}, source)
        End Sub

        Public ReadOnly Property Code() As String
            Get
                Return Me.Cells(1).StringValue
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return Me.Cells(2).StringValue
            End Get
        End Property

        Public ReadOnly Property AccTypeFID() As Integer
            Get
                Return Me.Cells(3).IntValue
            End Get
        End Property

        Public ReadOnly Property IsInactiv() As Boolean
            Get
                Return Me.Cells(4).BooleanValue
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Cells 10 to 12 carry the hierarchy: 10 the ID of the group the entry belongs to (0 at the
    ''' top), 11 the ID of its previous sibling (0 for the first), 12 whether it is a group.
    ''' Cells 6 to 9 are not used here.
    ''' </summary>
    Public Class CostCenter
        Inherits TzDataRow

        Friend Sub New(ByVal source As XmlElement)
            MyBase.New({"ID", "Code", "Name", "IsProject", "IsInactive", "IsMethod", Nothing, Nothing, Nothing, Nothing, "GroupFID", "ParentFID", "IsGroup"}, source)
        End Sub

        Public ReadOnly Property Code() As String
            Get
                Return Me.Cells(1).StringValue
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return Me.Cells(2).StringValue
            End Get
        End Property

        Public ReadOnly Property IsProject() As Boolean
            Get
                Return Me.Cells(3).BooleanValue
            End Get
        End Property

        Public ReadOnly Property IsInactive() As Boolean
            Get
                Return Me.Cells(4).BooleanValue
            End Get
        End Property

        Public ReadOnly Property IsMethod() As Boolean
            Get
                Return Me.Cells(5).BooleanValue
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Me.Code & " " & Me.Name
        End Function
    End Class

    ''' <summary>
    ''' A document with its postings. Cell 9 is the creation date; cells 3 to 8 are not used
    ''' here.
    ''' </summary>
    Public Class Transaction
        Inherits TzDataRow

        Friend Sub New(ByVal source As XmlElement)
            MyBase.New({"ID", "DocNum", "DocDate", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "CreationDate"}, source)
            For Each element As XmlElement In source.SelectNodes("Posting")
                Me._postings.Add(New Posting(element, Me._postings.Count + 1))
            Next
        End Sub

        Public ReadOnly Property DocNum() As Integer
            Get
                Return Me.Cells(1).IntValue
            End Get
        End Property

        Public ReadOnly Property DocDate() As Date
            Get
                Return Me.Cells(2).DateValue
            End Get
        End Property

        Public ReadOnly Property Postings() As DataRowList(Of Posting)
            Get
                Return Me._postings
            End Get
        End Property

        Private ReadOnly _postings As New DataRowList(Of Posting)
    End Class

    ''' <summary>
    ''' One line of a transaction: an amount on an account, debit or credit, with or without a
    ''' cost centre. PostingIndex is the line's position in its transaction, from 1.
    ''' </summary>
    Public Class Posting
        Inherits TzDataRow

        Friend Sub New(ByVal source As XmlElement, ByVal index As Integer)
            MyBase.New({"ID", "AccountFID", "CostCenterFID", "Amount", "IsDebit", "Text"}, source)
            Me._postingIndex = index
        End Sub

        Public ReadOnly Property PostingIndex() As Integer
            Get
                Return Me._postingIndex
            End Get
        End Property

        ''' <summary>
        ''' The cost centre's ID, or -1 when the posting has none.
        ''' </summary>
        Public ReadOnly Property CostCenterFID() As Integer
            Get
                If Me.Cells(2).IsEmpty Then Return -1
                Return Me.Cells(2).IntValue
            End Get
        End Property

        Public ReadOnly Property Amount() As Decimal
            Get
                Return Me.Cells(3).DecimalValue
            End Get
        End Property

        Public ReadOnly Property IsDebit() As Boolean
            Get
                Return Me.Cells(4).BooleanValue
            End Get
        End Property

        Public ReadOnly Property Text() As String
            Get
                Return Me.Cells(5).StringValue
            End Get
        End Property

        ''' <summary>
        ''' The posting's account in the given list, found by its ID. When it is not there,
        ''' throwIfMissing decides between an exception and Nothing.
        ''' </summary>
        Public Function GetAccount(ByVal accounts As DataRowList(Of Account), ByVal throwIfMissing As Boolean) As Account
            Dim accountId As Integer = Me.Cells(1).IntValue
            Dim result As Account = accounts.FirstOrDefault(Function(a) a.ID = accountId)
            If result Is Nothing AndAlso throwIfMissing Then
                Throw New InvalidOperationException(String.Format("Das Konto mit der ID {0} wurde nicht gefunden.", accountId))
            End If
            Return result
        End Function

        ''' <summary>
        ''' The code of the posting's cost centre in the given list; "" when the posting has
        ''' none or the list does not hold it.
        ''' </summary>
        Public Function GetCostCode(ByVal costCenters As DataRowList(Of CostCenter)) As String
            Dim costCenterId As Integer = Me.CostCenterFID
            Dim result As CostCenter = costCenters.FirstOrDefault(Function(c) c.ID = costCenterId)
            If result Is Nothing Then Return ""
            Return result.Code
        End Function

        Private ReadOnly _postingIndex As Integer
    End Class

    ''' <summary>
    ''' A chart of accounts: its top lines, each inside the area (Area element) it belongs to.
    ''' </summary>
    Public Class COA
        Inherits TzDataRow

        Friend Sub New(ByVal source As XmlElement, ByVal accounts As DataRowList(Of Account))
            MyBase.New({"ID"}, source)
            Dim allLines As New List(Of COATreeView)
            For Each areaElement As XmlElement In source.SelectNodes("Area")
                Dim area As New AccountArea(areaElement)
                For Each element As XmlElement In areaElement.SelectNodes("Node")
                    Me._nodes.Add(New COATreeView(element, area, accounts, allLines))
                Next
            Next
            ' Counter details may name any line of the chart, so they are resolved once all
            ' lines exist.
            For Each line As COATreeView In allLines
                line.ResolveCounterDetails(allLines)
            Next
        End Sub

        Public ReadOnly Property Nodes() As DataRowList(Of COATreeView)
            Get
                Return Me._nodes
            End Get
        End Property

        Private ReadOnly _nodes As New DataRowList(Of COATreeView)
    End Class

    Public Class AccountArea
        Inherits TzDataRow

        Friend Sub New(ByVal source As XmlElement)
            MyBase.New({"ID", "BalanceOrNominal"}, source)
        End Sub

        ''' <summary>
        ''' True for the balance sheet area, False for the profit and loss area.
        ''' </summary>
        Public ReadOnly Property BalanceOrNominal() As Boolean
            Get
                Return Me.Cells(1).BooleanValue
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One line of a chart of accounts. An account line (types 1 and 5) names its account by
    ''' AccountFID and takes the account's code and name unless the line gives its own.
    ''' </summary>
    Public Class COATreeView
        Inherits TzDataRow
        Implements ICOATreeView

        Friend Sub New(ByVal source As XmlElement, ByVal area As AccountArea, ByVal accounts As DataRowList(Of Account), ByVal allLines As List(Of COATreeView))
            MyBase.New({"ID", "Type", "Code", "Name", "AccountFID"}, source)
            Me._accountArea = area
            If Not Me.Cells(4).IsEmpty Then
                Dim accountId As Integer = Me.Cells(4).IntValue
                Me._account = accounts.FirstOrDefault(Function(a) a.ID = accountId)
                If Me._account Is Nothing Then
                    Throw New InvalidDataException(String.Format("Kontenplan: das Konto mit der ID {0} fehlt.", accountId))
                End If
            End If
            allLines.Add(Me)
            For Each element As XmlElement In source.SelectNodes("Node")
                Me._nodes.Add(New COATreeView(element, area, accounts, allLines))
            Next
        End Sub

        Friend Sub ResolveCounterDetails(ByVal allLines As List(Of COATreeView))
            For Each element As XmlElement In Me.Source.SelectNodes("Detail")
                Dim code As String = element.GetAttribute("Code")
                Dim item As COATreeView = allLines.FirstOrDefault(Function(l) l.Code = code)
                If item Is Nothing Then
                    Throw New InvalidDataException(String.Format("Kontenplan: die Zeile ""{0}"" des Zählers ""{1}"" fehlt.", code, Me.Code))
                End If
                Me._counterDetails.Add(New CounterDetail(item, XmlConvert.ToBoolean(element.GetAttribute("State"))))
            Next
        End Sub

        Public ReadOnly Property Type() As COATreeViewType
            Get
                Return CType(Me.Cells(1).IntValue, COATreeViewType)
            End Get
        End Property

        Public ReadOnly Property Code() As String
            Get
                If Me.Cells(2).IsEmpty AndAlso Me._account IsNot Nothing Then Return Me._account.Code
                Return Me.Cells(2).StringValue
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                If Me.Cells(3).IsEmpty AndAlso Me._account IsNot Nothing Then Return Me._account.Name
                Return Me.Cells(3).StringValue
            End Get
        End Property

        ''' <summary>
        ''' The line's account, or Nothing for a line without one.
        ''' </summary>
        Public ReadOnly Property Account() As Account
            Get
                Return Me._account
            End Get
        End Property

        Public ReadOnly Property AccountArea() As AccountArea
            Get
                Return Me._accountArea
            End Get
        End Property

        Public ReadOnly Property Nodes() As DataRowList(Of COATreeView)
            Get
                Return Me._nodes
            End Get
        End Property

        Private ReadOnly Property CounterDetails() As IEnumerable(Of ICounterDetail) Implements ICOATreeView.CounterDetails
            Get
                Return Me._counterDetails
            End Get
        End Property

        Private ReadOnly _account As Account
        Private ReadOnly _accountArea As AccountArea
        Private ReadOnly _nodes As New DataRowList(Of COATreeView)
        Private ReadOnly _counterDetails As New List(Of ICounterDetail)
    End Class

    Friend Class CounterDetail
        Implements ICounterDetail

        Friend Sub New(ByVal item As COATreeView, ByVal state As Boolean)
            Me._item = item
            Me._state = state
        End Sub

        Public ReadOnly Property COAItem() As COATreeView Implements ICounterDetail.COAItem
            Get
                Return Me._item
            End Get
        End Property

        Public ReadOnly Property State() As Boolean Implements ICounterDetail.State
            Get
                Return Me._state
            End Get
        End Property

        Private ReadOnly _item As COATreeView
        Private ReadOnly _state As Boolean
    End Class

End Namespace
