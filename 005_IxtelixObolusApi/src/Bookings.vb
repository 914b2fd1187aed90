' Wraps the rows of the roh_buc table as a typed, COM-visible collection of Booking objects on top
' of the generic Table base, with IBookings as its COM contract. The private interface members
' only forward to the inherited collection, Requery and Save members. Every lookup scans the
' loaded items in enumeration order and returns the first match or Nothing. Inserting an item
' stamps its creation date, and creating an Id also copies it into IdAsStr when both columns
' exist.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Imports Ixtelix.Data
Imports Ixtelix.Obolus.Core
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Tabelle: roh_buc
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)>
<System.Runtime.InteropServices.ComDefaultInterface(GetType(IBookings))>
<Guid("08F63258-B57C-4289-926E-A5361214C196")>
<DisplayName("Rohbuchungen")>
<Description("Tabelle: roh_buc")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="roh_buc", DataTableName:="Bookings", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True, DefaultSort:="DocumentDate, DocumentNumber, DocumentNrAsStr")>
Public Class Bookings
Inherits Table(Of Booking, Obolus.Api.Application)
Implements IBookings

#Region "Constructor"

    Friend Sub New(ByVal manager As Obolus.Api.Application)
        MyBase.New(manager)
    End Sub

    Friend Sub New(ByVal manager As Obolus.Api.Application, ByVal noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

    ''' <summary>
    ''' Passes Nothing in the second base argument, the slot that the list-based constructors below
    ''' fill with getList.
    ''' </summary>
    Friend Sub New(ByVal manager As Obolus.Api.Application, ByVal filterExpression As String, sort As String)
        MyBase.New(manager, Nothing, filterExpression, sort)
    End Sub

    ''' <summary>
    ''' Uses the same sort string as DefaultSort in the class metadata, so callers that give only a
    ''' filter get that ordering.
    ''' </summary>
    Friend Sub New(ByVal manager As Obolus.Api.Application, ByVal filterExpression As String)
        MyBase.New(manager, Nothing, filterExpression, "DocumentDate, DocumentNumber, DocumentNrAsStr")
    End Sub

    Friend Sub New(ByVal manager As Obolus.Api.Application, ByVal getList As Func(Of IEnumerable(Of Booking)), sort As String, sourceList As Bookings)
        MyBase.New(manager, getList, sort, sourceList)
    End Sub

    ''' <summary>
    ''' Like the constructor above, but with the default sort string filled in; sourceList is handed
    ''' to the base unchanged.
    ''' </summary>
    Friend Sub New(ByVal manager As Obolus.Api.Application, ByVal getList As Func(Of IEnumerable(Of Booking)), sourceList As Bookings)
        MyBase.New(manager, getList, "DocumentDate, DocumentNumber, DocumentNrAsStr", sourceList)
    End Sub

#End Region 'Constructor

#Region "IBookings Members"

    ''' <summary>
    ''' The interface members are Private, so COM clients reach them only through IBookings, while
    ''' .NET callers use the inherited Item, Count, Add and Remove directly.
    ''' </summary>
    Private ReadOnly Property _Item(ByVal index As Integer) As Booking Implements IBookings.Item
        Get
            Return Me.Item(index)
        End Get
    End Property

    Private ReadOnly Property _Count As Integer Implements IBookings.Count
        Get
            Return Me.Count
        End Get
    End Property

    <Browsable(False)>
    <[ReadOnly](True)>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbNewLine &
              "Please use the ""Manager"" property from now on!")>
    Public ReadOnly Property Application() As Obolus.Api.Application Implements IBookings.Application
        Get
            ' Kept for IBookings; it returns the same object as Manager.
            Return Me.Manager
        End Get
    End Property

    Private Sub _Add(ByVal booking As Obolus.Api.Booking) Implements IBookings.Add
        Me.Add(booking)
    End Sub

    Private Sub _Remove(ByVal booking As Obolus.Api.Booking) Implements IBookings.Remove
        Me.Remove(booking)
    End Sub

    Public Function ItemByPk(id As Integer) As Obolus.Api.Booking Implements IBookings.ItemByPk
        ' The empty-list check returns Nothing before any scan; unlike FindById, an id of zero or
        ' below is still compared.
        Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
    End Function

    Public Function ItemByUk(idAsStr As String, type As BookingTypes) As Obolus.Api.Booking Implements IBookings.ItemByUk
        ' Both IdAsStr and Type must match, so the same IdAsStr under another BookingTypes value
        ' is a different booking; a Nothing idAsStr matches items whose IdAsStr is also Nothing,
        ' because Object.Equals treats two Nothing values as equal.
        Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.IdAsStr, idAsStr) And Object.Equals(itm.Type, type)).FirstOrDefault())
    End Function

    Private Sub _Requery() Implements IBookings.Requery
        MyBase.Requery()
    End Sub

    Private Function _Save() As Boolean Implements IBookings.Save
        ' The COM Save always calls the base Save with False and returns its Boolean result.
        Return MyBase.Save(False)
    End Function

    Private Function _GetEnumerator() As System.Collections.IEnumerator Implements IBookings.GetEnumerator
        Return Me.GetEnumerator()
    End Function

#End Region 'IBookings Members

#Region "Private helper methods / properties"

    Friend Sub New(ByVal application As Obolus.Api.Application, filteredList As IEnumerable(Of Booking), sort As String, srcList As Bookings)
        MyBase.New(application, filteredList, sort, srcList)
    End Sub

    ''' <summary>
    ''' Sucht eine Buchung entsprechend ihrer ganzzahligen ID. (Convenience method für FindById())
    ''' </summary>
    ''' <param name="id">
    ''' Id der zu suchenden Buchung.
    ''' </param>
    ''' <remarks>
    ''' Returns Nothing wenn der Buchung nicht gefunden wurde.
    ''' </remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ItemById(ByVal id As Integer) As Booking Implements IBookings.ItemById
        Get
            ' Goes through FindById, so ids of zero or below give Nothing without a scan.
            Return FindById(id)
        End Get
    End Property

    ''' <summary>
    ''' Sucht eine Buchung entsprechend ihrem Schlüsselwert. (Convenience method für FindByKey())
    ''' </summary>
    ''' <param name="key">
    ''' Schlüssel der zu suchenden Buchung.
    ''' </param>
    ''' <remarks>
    ''' Returns Nothing wenn der Buchung nicht gefunden wurde.
    ''' </remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ItemByKey(ByVal key As String) As Booking Implements IBookings.ItemByKey
        Get
            Return FindByKey(key)
        End Get
    End Property

    ''' <summary>
    ''' Sucht eine Buchung entsprechend ihrer Belegnummer. (Convenience method für FindByDocumentNumber())
    ''' </summary>
    ''' <param name="documentNumber">
    ''' DOcumentNumber der zu suchenden Buchung.
    ''' </param>
    ''' <remarks>
    ''' Returns Nothing wenn der Buchung nicht gefunden wurde.
    ''' </remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ItemByDocumentNumber(ByVal documentNumber As Integer) As Booking Implements IBookings.ItemByDocumentNumber
        Get
            Return FindByDocumentNumber(documentNumber)
        End Get
    End Property

    Private Function FindByKey(ByVal key As String) As Obolus.Api.Booking
        ' Blank or whitespace keys return Nothing at once, and items whose Key is Nothing are
        ' skipped; the comparison ignores case, so "ab1" finds an item keyed "AB1".
        If String.IsNullOrWhiteSpace(key) Then Return Nothing
        For Each booking As Obolus.Api.Booking In Me
            If Not booking.Key Is Nothing AndAlso booking.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return booking
            End If
        Next
        Return Nothing
    End Function

    Private Function FindById(ByVal id As Integer) As Obolus.Api.Booking
        ' No item is ever returned for an id of zero or below, even if an item carries such an Id.
        If id <= 0 Then Return Nothing
        For Each booking As Obolus.Api.Booking In Me
            If booking.Id = id Then
                Return booking
            End If
        Next
        Return Nothing
    End Function

    Private Function FindByDocumentNumber(ByVal documentNumber As Integer) As Obolus.Api.Booking
        ' There is no guard here, so any integer, including 0, is compared; if several bookings
        ' share a document number, the first one in enumeration order wins.
        For Each booking As Obolus.Api.Booking In Me
            If booking.DocumentNumber = documentNumber Then
                Return booking
            End If
        Next
        Return Nothing
    End Function

    Public Function FindByDocNrACnrcostprofitid(documentNumber As Integer, costProfitCenterId As String, acNumber As String) As Obolus.Api.Booking

        ' All three values must match, and both string parameters must be non-blank; acNumber is
        ' compared against CostTypeId, not against a field of that name, and both string
        ' comparisons ignore case.
        If String.IsNullOrWhiteSpace(costProfitCenterId) Then Return Nothing
        If String.IsNullOrWhiteSpace(acNumber) Then Return Nothing
        If Me.Count = 0 Then Return Nothing

        For Each booking As Obolus.Api.Booking In Me
            If booking.DocumentNumber = documentNumber AndAlso
               String.Equals(booking.CostProfitCenterId, costProfitCenterId, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(booking.CostTypeId, acNumber, StringComparison.OrdinalIgnoreCase) Then
                Return booking
            End If
        Next

        Return Nothing

    End Function

    Friend Function FindBySrcIdAndDocumentIndex(sourceId As String, documentIndex As String) As Obolus.Api.Booking

        ' SourceId and DocumentIndex together identify the booking; both must be non-blank and are
        ' compared ordinally, ignoring case.
        If String.IsNullOrWhiteSpace(sourceId) Then Return Nothing
        If String.IsNullOrWhiteSpace(documentIndex) Then Return Nothing
        If Me.Count = 0 Then Return Nothing

        For Each booking As Obolus.Api.Booking In Me
            If String.Equals(booking.SourceId, sourceId, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(booking.DocumentIndex, documentIndex, StringComparison.OrdinalIgnoreCase) Then
                Return booking
            End If
        Next

        Return Nothing

    End Function

#End Region 'Private helper methods

#Region "Custom Collection Methods extracted from base class"

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Obolus.Api.Booking)
        ' The creation date is set before the base insert runs, so the item already carries it
        ' when it enters the list; a Nothing item skips the stamp and is passed to the base as it
        ' is.
        If item IsNot Nothing Then item.SetCreationDate()
        MyBase.InsertItem(index, item)
    End Sub

#End Region 'Custom Collection Methods extracted from base class

#Region "extracted from MetaDataChain.vsd"

    Public Overloads Function DeleteFibuRows() As Integer
        ' Forwards to the base DeleteRows with a one-element value array and True, and returns the
        ' base method's Integer result unchanged.
        Return MyBase.DeleteRows(New Object() {"f"}, True)
    End Function

    Protected Overrides Sub CreateId(dataRow As System.Data.DataRow)
        ' The base call runs first so that Id holds its new value before it is copied.
        MyBase.CreateId(dataRow)
        If Me.DataTable.Columns("Id") IsNot Nothing AndAlso Me.DataTable.Columns("IdAsStr") IsNot Nothing Then
            ' Keeps IdAsStr equal to Id for newly created rows, so ItemByUk can find them by the
            ' string form; for example, Id 42 is stored in IdAsStr as 42, converted to that
            ' column's type by the DataRow.
            dataRow("IdAsStr") = dataRow("Id")
        End If
    End Sub

#End Region 'extracted from MetaDataChain.vsd

End Class
