' Wraps the def_pro table as a COM-visible list of Client rows, built on the generic Table base
' with Application as manager. Item access, count, add, remove, requery and save all forward to
' the base list, while the lookups scan the loaded items in memory and return the first match or
' Nothing. Because ClassInterfaceType.None is set, COM callers reach the list only through
' IClients. Members that should stay off the class's own surface implement it privately, and the
' lookups that .NET callers also use are public.
#Region "Imports"

Option Explicit On
Option Strict On

Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Linq.Expressions

#End Region

''' <summary>
''' Verzeichnis von Client-Objekten
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IClients))>
<Guid("B496BA3E-9140-4B94-AEF9-2E910718EC05")>
<DisplayName("Mandant")>
<Description("Tabelle: def_pro")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="def_pro", DataTableName:="Clients", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Clients
    Inherits Table(Of Client, Application)
    Implements IClients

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
        ' The blank slot leaves the base constructor's second parameter at its default, so only
        ' filter and sort are supplied.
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
    Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of Client)), sort As String, sourceList As Clients)
        MyBase.New(manager, getList, sort, sourceList)
    End Sub

    ''' <summary>
    ''' Für internen Gebrauch (Deserialisierung)
    ''' </summary>
    ''' <param name="manager"></param>
    ''' <param name="getList"></param>
    ''' <param name="sourceList"></param>
    Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of Client)), sourceList As Clients)
        ' Same as the four-argument overload, with an empty sort string.
        MyBase.New(manager, getList, "", sourceList)
    End Sub

#End Region

#Region "Properties"

#End Region

#Region "Implementation of IClients"

#Region "Properties"

    ''' <summary>
    ''' Private explicit implementations put these members on IClients for COM without adding them
    ''' to the class's public members.
    ''' </summary>
    Private ReadOnly Property IClients_Item(index As Integer) As Client _
        Implements IClients.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property IClients_Count As Integer Implements IClients.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' The obsolete flag is False, so callers still compile and get only a warning; the property
    ''' returns the same object as Manager.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf _
              & "Please use the ""Manager"" property from now on!", False)>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application As Application Implements IClients.Application
        Get
            Return Manager
        End Get
    End Property

#End Region

#Region "Methods"

    Private Sub IClients_Add(client As Client) Implements IClients.Add
        MyBase.Add(client)
    End Sub


    Private Sub IClients_Remove(client As Client) Implements IClients.Remove
        MyBase.Remove(client)
    End Sub


    ''' <summary>
    ''' Returns Nothing at once on an empty list, otherwise the first loaded client whose Id equals
    ''' id. Unlike ItemById it does not reject zero or negative ids, so ItemByPk(0) scans for a
    ''' client with Id 0 while ItemById(0) returns Nothing without scanning.
    ''' </summary>
    Public Function ItemByPk(id As Integer) As Client Implements IClients.ItemByPk

        If Count <= 0 Then Return Nothing

        Return (From itm As Client In Me
                Where Equals(itm.Id, id)).FirstOrDefault()

    End Function


    ''' <summary>
    ''' Runs the same Id query as ItemByPk, so for any id both return the same client.
    ''' </summary>
    Public Function ItemByUk(id As Integer) As Client Implements IClients.ItemByUk

        If Count <= 0 Then Return Nothing

        Return (From itm As Client In Me
                Where Equals(itm.Id, id)).FirstOrDefault()

    End Function


    Private Sub IClients_Requery() Implements IClients.Requery
        MyBase.Requery()
    End Sub


    Private Function IClients_Save() As Boolean Implements IClients.Save
        ' Passes False to the base Save and hands its Boolean result back to the interface caller.
        Return MyBase.Save(False)
    End Function


    Private Function IClients_GetEnumerator() As IEnumerator _
        Implements IClients.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function


    ''' <summary>
    ''' Linear scan over the loaded clients; FindByKey decides what matches.
    ''' </summary>
    Public ReadOnly Property ItemByKey(key As String) As Client Implements IClients.ItemByKey
        Get
            Return FindByKey(key)
        End Get
    End Property


    Public ReadOnly Property ItemById(id As Integer) As Client Implements IClients.ItemById
        Get
            Return FindById(id)
        End Get
    End Property


    Private Function FindByKey(key As String) As Client

        ' Null, empty or whitespace-only keys never match, even if some entry has an empty Key.
        If String.IsNullOrWhiteSpace(key) Then Return Nothing

        For Each entry As Client In Me
            ' Ordinal comparison that ignores case, so key "abc" finds an entry keyed "ABC".
            ' Entries whose Key is Nothing are skipped, and with duplicate keys the first in
            ' enumeration order wins.
            If entry.Key IsNot Nothing AndAlso entry.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return entry
            End If
        Next

        Return Nothing

    End Function


    Private Function FindById(id As Integer) As Client

        ' Ids of zero or below count as absent, so no scan is made for them.
        If id <= 0 Then Return Nothing

        For Each entry As Client In Me
            If entry.Id = id Then
                Return entry
            End If
        Next

        Return Nothing

    End Function


    ''' <summary>
    ''' Matches the same way FindByKey does: blank input returns Nothing, the comparison is ordinal
    ''' and case-insensitive, entries without a Name are skipped, and the first match wins.
    ''' </summary>
    Public Function FindByName(name As String) As Client Implements IClients.FindByName

        If String.IsNullOrWhiteSpace(name) Then Return Nothing

        For Each entry As Client In Me
            If entry.Name IsNot Nothing AndAlso entry.Name.Equals(name, StringComparison.OrdinalIgnoreCase) Then
                Return entry
            End If
        Next

        Return Nothing

    End Function


#End Region

#End Region

End Class
