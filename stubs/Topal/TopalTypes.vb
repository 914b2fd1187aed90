' Stand-in of the Topal server's API: the row, cell and list types of the records that TopalServerAPI.Manager reads from its local data file.
Imports System.Xml

Namespace TopalTypes

    ''' <summary>
    ''' One record of the data file. The derived class names its columns: cell i holds the
    ''' attribute named by column i, and is empty where the column is Nothing or the attribute
    ''' is absent. Column 0 is always ID.
    ''' </summary>
    Public MustInherit Class TzDataRow

        Protected Sub New(ByVal columns As String(), ByVal source As XmlElement)
            Dim values(columns.Length - 1) As String
            For i As Integer = 0 To columns.Length - 1
                If columns(i) IsNot Nothing Then values(i) = source.GetAttribute(columns(i))
            Next
            Me._cells = New TzDataCells(values)
            Me._source = source
        End Sub

        Public ReadOnly Property ID() As Integer
            Get
                Return Me._cells(0).IntValue
            End Get
        End Property

        Public ReadOnly Property Cells() As TzDataCells
            Get
                Return Me._cells
            End Get
        End Property

        ''' <summary>
        ''' The element of the data file the row was read from; child records are read from it.
        ''' </summary>
        Friend ReadOnly Property Source() As XmlElement
            Get
                Return Me._source
            End Get
        End Property

        Private ReadOnly _cells As TzDataCells
        Private ReadOnly _source As XmlElement
    End Class

    Public Class TzDataCells

        Friend Sub New(ByVal values As String())
            ReDim Me._cells(values.Length - 1)
            For i As Integer = 0 To values.Length - 1
                Me._cells(i) = New TzDataCell(values(i))
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As TzDataCell
            Get
                Return Me._cells(index)
            End Get
        End Property

        Private ReadOnly _cells As TzDataCell()
    End Class

    ''' <summary>
    ''' One value as the data file writes it (XML notation: true/false or 1/0, 2024-03-31,
    ''' 1200.50). An empty cell reads as False, 0, Date.MinValue or "".
    ''' </summary>
    Public Class TzDataCell

        Friend Sub New(ByVal text As String)
            Me._text = If(text, "").Trim()
        End Sub

        Public ReadOnly Property BooleanValue() As Boolean
            Get
                Return Not Me.IsEmpty AndAlso XmlConvert.ToBoolean(Me._text)
            End Get
        End Property

        Public ReadOnly Property IntValue() As Integer
            Get
                If Me.IsEmpty Then Return 0
                Return XmlConvert.ToInt32(Me._text)
            End Get
        End Property

        Public ReadOnly Property DateValue() As Date
            Get
                If Me.IsEmpty Then Return Date.MinValue
                Return XmlConvert.ToDateTime(Me._text, XmlDateTimeSerializationMode.Unspecified)
            End Get
        End Property

        Friend ReadOnly Property DecimalValue() As Decimal
            Get
                If Me.IsEmpty Then Return 0D
                Return XmlConvert.ToDecimal(Me._text)
            End Get
        End Property

        Friend ReadOnly Property StringValue() As String
            Get
                Return Me._text
            End Get
        End Property

        Friend ReadOnly Property IsEmpty() As Boolean
            Get
                Return Me._text.Length = 0
            End Get
        End Property

        Private ReadOnly _text As String
    End Class

    Public Class DataRowList(Of T)
        Inherits List(Of T)

        Public Function GetItem(ByVal index As Integer) As T
            Return Me(index)
        End Function
    End Class

    ''' <summary>
    ''' Line types of a chart of accounts. The data file may hold other numbers too (for
    ''' example text lines); they are passed on unnamed.
    ''' </summary>
    Public Enum COATreeViewType
        AccountCounted = 1
        MainArea = 2
        Counter = 3
        AccountMandant = 5
    End Enum

    Public Interface ICOATreeView
        ''' <summary>
        ''' The lines a counter line adds up (State True) or subtracts (State False).
        ''' </summary>
        ReadOnly Property CounterDetails() As IEnumerable(Of ICounterDetail)
    End Interface

    Public Interface ICounterDetail
        ReadOnly Property COAItem() As TopalServerAPI.COATreeView
        ReadOnly Property State() As Boolean
    End Interface

End Namespace
