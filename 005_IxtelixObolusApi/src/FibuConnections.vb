' Holds the def_extd rows as a COM-visible list of FibuConnection objects on the generic Table
' base, with Application as manager. Most members forward to the base list, and the lookups scan
' the loaded rows in memory and return the first match or Nothing. One constructor ties the list
' to a BusinessYear by storing it as a named parent object. The Friend BusinessYear property reads
' it back under the same name, and FibuConnection.BusinessYear reaches it through the row's owning
' list.
#Region "Imports"

Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Linq.Expressions

#End Region

''' <summary>
''' Verzeichnis von FibuConnection-Objekten
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IFibuConnections))>
<Guid("F24880ED-4E2C-47EC-A512-BE3BD5BADB6D")>
<DisplayName("Fibuverzeichnis")>
<Description("Tabelle: def_extd. Einstellungen um eine Verbindung zur Fibu herzustellen.")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="def_extd", DataTableName:="FibuConnections", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class FibuConnections
    Inherits Table(Of FibuConnection, Application)
    Implements IFibuConnections

#Region "Init"

''' <summary>
''' Für internen Gebrauch (Deserialisierung)
''' </summary>
''' <param name="manager"></param>
    Friend Sub New(manager As Application)
        MyBase.New(manager)
    End Sub

''' <summary>
''' Für internen Gebrauch (Deserialisierung)
''' </summary>
''' <param name="manager"></param>
''' <param name="noLoadData">nur Zeitstempel laden</param>
    Friend Sub New(manager As Application, noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

''' <summary>
''' Für internen Gebrauch (Deserialisierung)
''' </summary>
''' <param name="manager"></param>
''' <param name="filterExpression">Ein <c>Where</c> ohne das Schlüsselwort.</param>
''' <param name="sort">Ein Sort ohne das Schlüsselwort.</param>
    Friend Sub New(manager As Application, filterExpression As String, sort As String)
        ' The blank slot leaves the base constructor's second parameter at its default.
        MyBase.New(manager, , filterExpression, sort)
    End Sub

''' <summary>
''' Für internen Gebrauch (Deserialisierung)
''' </summary>
''' <param name="manager"></param>
''' <param name="filterExpression">Ein <c>Where</c> ohne das Schlüsselwort.</param>
    Friend Sub New(manager As Application, filterExpression As String)
        ' Same as the filter-and-sort overload, with an empty sort string.
        MyBase.New(manager, , filterExpression, "")
    End Sub

''' <summary>
''' Für internen Gebrauch (Deserialisierung)
''' </summary>
''' <param name="manager"></param>
''' <param name="getList"></param>
''' <param name="sort"></param>
''' <param name="sourceList"></param>
    Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of FibuConnection)), sort As String, sourceList As FibuConnections)
        MyBase.New(manager, getList, sort, sourceList)
    End Sub

''' <summary>
''' Für internen Gebrauch (Deserialisierung)
''' </summary>
''' <param name="manager"></param>
''' <param name="getList"></param>
''' <param name="sourceList"></param>
    Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of FibuConnection)), sourceList As FibuConnections)
        MyBase.New(manager, getList, "", sourceList)
    End Sub

    Friend Sub New(manager As Application, businessYear As BusinessYear)
        ' Starts with empty filter and sort strings; the business year is then registered as
        ' parent.
        MyBase.New(manager, , "", "")
        ' The name "BusinessYear" must match the one read in the BusinessYear property below,
        ' because both sides look up the parent by this string.
        SetParentObj(Of BusinessYear) _
            ("BusinessYear", businessYear)
    End Sub
#End Region

#Region "Properties"
    Friend ReadOnly Property BusinessYear As BusinessYear
        Get
            ' Reads the parent registered by the BusinessYear constructor;
            ' FibuConnection.BusinessYear relies on this value.
            Return GetParentObj(Of BusinessYear)("BusinessYear")
        End Get
    End Property

#End Region

#Region "Implementation of IFibuConnections"

#Region "Properties"

    Private ReadOnly Property IFibuConnections_Item(index As Integer) As FibuConnection _
        Implements IFibuConnections.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property IFibuConnections_Count As Integer Implements IFibuConnections.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' The obsolete flag is False, so callers only get a warning; the property returns the same
    ''' object as Manager.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf _
              & "Please use the ""Manager"" property from now on!", False)>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application As Application Implements IFibuConnections.Application
        Get
            Return Manager
        End Get
    End Property

#End Region

#Region "Methods"

    Private Sub IFibuConnections_Add(fibuConnection As FibuConnection) Implements IFibuConnections.Add
        MyBase.Add(fibuConnection)
    End Sub


    Private Sub IFibuConnections_Remove(fibuConnection As FibuConnection) Implements IFibuConnections.Remove
        MyBase.Remove(fibuConnection)
    End Sub


    Public Function ItemByPk(id As Integer) As FibuConnection Implements IFibuConnections.ItemByPk

        ' Returns Nothing at once on an empty list. Unlike ItemById, zero or negative ids are
        ' still searched, so ItemByPk(0) looks for a row with Id 0.
        If Count <= 0 Then Return Nothing

        Return (From itm As FibuConnection In Me
                Where Equals(itm.Id, id)).FirstOrDefault()

    End Function


    Public Function ItemByUk(id As Integer) As FibuConnection Implements IFibuConnections.ItemByUk

        If Count <= 0 Then Return Nothing

        ' VB names are case-insensitive, so Id here refers to the parameter id, and this query
        ' returns the same row as ItemByPk.
        Return (From itm As FibuConnection In Me
                Where Equals(itm.Id, Id)).FirstOrDefault()

    End Function


    Private Sub IFibuConnections_Requery() Implements IFibuConnections.Requery
        MyBase.Requery()
    End Sub


    Private Function IFibuConnections_Save() As Boolean Implements IFibuConnections.Save
        ' Passes False to the base Save and returns its Boolean result.
        Return MyBase.Save(False)
    End Function


    Private Function IFibuConnections_GetEnumerator() As IEnumerator _
        Implements IFibuConnections.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function


    Public ReadOnly Property ItemByKey(key As String) As FibuConnection Implements IFibuConnections.ItemByKey
        Get
            Return FindByKey(key)
        End Get
    End Property


    Public ReadOnly Property ItemById(id As Integer) As FibuConnection Implements IFibuConnections.ItemById
        Get
            Return FindById(id)
        End Get
    End Property


    Private Function FindByKey(key As String) As FibuConnection

        ' Blank keys never match; the comparison below is ordinal and ignores case, and the first
        ' match in enumeration order wins.
        If String.IsNullOrWhiteSpace(key) Then Return Nothing

        For Each entry As FibuConnection In Me
            If entry.Key IsNot Nothing AndAlso entry.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return entry
            End If
        Next

        Return Nothing

    End Function


    Private Function FindById(id As Integer) As FibuConnection

        ' Ids of zero or below count as absent, so no scan is made for them.
        If id <= 0 Then Return Nothing

        For Each entry As FibuConnection In Me
            If entry.Id = id Then
                Return entry
            End If
        Next

        Return Nothing

    End Function


#End Region

#End Region

End Class
