' Exposes the rows of table kos_bab as a COM-visible collection of BabDataValue items. It builds
' on the generic Table base, which does the loading, filtering, saving and enumeration. The
' constructors choose how the set is filled: all rows, no rows, a filter and sort string, a list
' delegate over a source list, or the rows of one Bab. When the set is built for a Bab, that
' parent is stored, and each non-null item inserted afterwards gets the parent's Id as its BabId.
' The private IBabData members forward to the base so COM callers see the same items. The lookups
' scan the loaded items in order and return the first match, or Nothing.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices

Imports Ixtelix.Data
Imports Ixtelix.Data.Core

Imports Ixtelix.Obolus.Dal

''' <summary>
''' Facade (ComVisible) für die BabDaten
''' </summary>
''' <remarks></remarks>
<ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)> _
<System.Runtime.InteropServices.Guid("364461D5-D3A8-4E2C-BAD1-DC5799400B1B")> _
<System.Runtime.InteropServices.ComDefaultInterface(GetType(IBabData))> _
<DisplayName("BAB-Daten")> _
<Description("Tabelle: kos_bab")> _
<GridEditable(False)> _
<EntityClassMetadata( _
    TableName:="kos_bab", _
    DataTableName:="BabData", _
    FilteringOnServer:=True, _
    ConflictOption:=ConflictOption.OverwriteChanges)> _
Public Class BabData
    Inherits Ixtelix.Obolus.Dal.Table(Of BabDataValue, Application)
    Implements IBabData

    Friend Sub New(ByVal manager As Application)
        MyBase.New(manager)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal filterExpression As String, ByVal sort As String)
        ' Casting Nothing to Object() selects the base overload whose first parameter is an object
        ' array and passes no array, so only the filter and sort strings shape the query.
        MyBase.New(manager, DirectCast(Nothing, Object()), filterExpression, sort)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
        ' Same as the overload above, with an empty sort string.
        MyBase.New(manager, DirectCast(Nothing, Object()), filterExpression, "")
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of BabDataValue)), ByVal sort As String, ByVal sourceList As BabData)
        ' The source list is cast to its DataTableObject base type so that the base overload
        ' taking a list delegate and a source table is chosen.
        MyBase.New(manager, getList, sort, DirectCast(sourceList, Global.Ixtelix.Data.DataTableObject(Of BabDataValue)))
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of BabDataValue)), ByVal sourceList As BabData)
        MyBase.New(manager, getList, "", DirectCast(sourceList, Global.Ixtelix.Data.DataTableObject(Of BabDataValue)))
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal bab As Bab)
        ' The filter string is built from the parent's Id: a Bab with Id 7 gives "([BabId] = 7)".
        MyBase.New(manager, DirectCast(Nothing, Object()), String.Concat("([BabId] = ", CStr(bab.Id), ")"), "")
        ' The parent is stored under the key "BabIdObj", and BabIdObj reads it back under the same
        ' key. InsertItemCore depends on this to stamp new items, so the two strings must stay
        ' identical.
        SetParentObj(Of Bab)("BabIdObj", bab)
    End Sub

    Friend ReadOnly Property BabIdObj() As Bab
        Get
            Return GetParentObj(Of Bab)("BabIdObj")
        End Get
    End Property

#Region "- Properties -"

    ''' <summary>
    ''' Declared Private, so this member is reachable only through IBabData, for example from COM.
    ''' .NET callers use the base indexer instead.
    ''' </summary>
    Private ReadOnly Property Item(ByVal index As Integer) As BabDataValue Implements IBabData.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property Count As Integer Implements IBabData.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    <Browsable(False)> _
    <[ReadOnly](True)> _
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" + vbCrLf + "Please use the ""Manager"" property from now on!")> _
    Public Shadows ReadOnly Property Application() As Application Implements IBabData.Application
        Get
            ' Obsolete alias that returns the base Manager. Shadows hides the base member of the
            ' same name.
            Return MyBase.Manager
        End Get
    End Property

#End Region

#Region "- Methods -"

    Private Sub _Add(babDataValue As BabDataValue) Implements IBabData.Add
        MyBase.Add(babDataValue)
    End Sub

    Private Sub _Remove(babDataValue As BabDataValue) Implements IBabData.Remove
        MyBase.Remove(babDataValue)
    End Sub

    ''' <summary>
    ''' Implements IBabData.ItemByPk
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ItemByPk(ByVal rowId As String) As BabDataValue Implements IBabData.ItemByPk
        ' Matches on RowId alone. The shared Object.Equals treats two Nothing values as equal, so
        ' a rowId of Nothing finds an item whose RowId is Nothing. An empty collection returns
        ' Nothing without running the query.
        Return If(MyBase.Count > 0, Me.Where(Function(itm) Equals(itm.RowId, rowId)).FirstOrDefault(), Nothing)
    End Function

    Public Function ItemByUk(ByVal rowId As String, ByVal babId As Integer, ByVal kst As String, ByVal ktr As String, ByVal kbb1 As String, ByVal type As String) As BabDataValue Implements IBabData.ItemByUk
        ' VB And does not short-circuit, so all six comparisons run for every item. Each
        ' comparison goes through the null-tolerant shared Equals, and the first item on which all
        ' six agree is returned.
        Return If(MyBase.Count > 0, _
        Me.Where(Function(itm) Equals(itm.RowId, rowId) _
                    And Equals(itm.BabId, babId) _
                    And Equals(itm.kst, kst) _
                    And Equals(itm.ktr, ktr) _
                    And Equals(itm.kbb1, kbb1) _
                    And Equals(itm.Type, type)
        ).FirstOrDefault(), Nothing)
    End Function

    Private Sub _Requery() Implements IBabData.Requery
        MyBase.Requery()
    End Sub

    Private Function _Save() As Boolean Implements IBabData.Save
        ' Passes False to the base Save and returns its result unchanged to COM callers.
        Return MyBase.Save(False)
    End Function

    Private Function _GetEnumerator() As IEnumerator Implements IBabData.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

    Protected Overrides Sub InsertItemCore(ByVal index As Integer, ByVal item As BabDataValue)
        ' Only sets for one Bab carry a parent. For those, each inserted item is forced onto that
        ' Bab's Id before the base inserts it, whatever BabId it arrived with.
        If item IsNot Nothing AndAlso BabIdObj IsNot Nothing Then
            item.BabId = BabIdObj.Id
        End If

        MyBase.InsertItemCore(index, item)
    End Sub

#End Region

#Region "- Query-Properties -"

    ''' <summary>
    ''' Search by Key
    ''' </summary>
    ''' <param name="key">Key (BabDatas.Key)</param>
    ''' <returns>BabData (When exists)</returns>
    ''' <remarks>Null (Nothing) wenn nicht gefunden</remarks>
    Public ReadOnly Property ItemByKey(ByVal key As String) As BabDataValue Implements IBabData.ItemByKey
        Get
            Return FindByKey(key)
        End Get
    End Property

    ''' <summary>
    ''' Search by RowCol
    ''' </summary>
    ''' <param name="rowId">RowId Key (BabDatas.RowId)</param>
    ''' <param name="columnId">ColumnId Key (BabDatas.ColumnId)</param>
    ''' <returns>BabData (When exists)</returns>
    ''' <remarks>Null (Nothing) wenn nicht gefunden</remarks>
    Public ReadOnly Property ItemByRowCol(ByVal rowId As String, ByVal columnId As String) As BabDataValue Implements IBabData.ItemByRowCol
        Get
            Return FindByRowCol(rowId, columnId)
        End Get
    End Property

#End Region

#Region "- Query-Functions -"

    ''' <summary>
    ''' Search BabData by Key
    ''' </summary>
    ''' <param name="key">Key (BabData.Key)</param>
    ''' <returns>BabData (When exists)</returns>
    ''' <remarks>null (Nothing) when not found</remarks>
    Private Function FindByKey(ByVal key As String) As BabDataValue
        ' Blank or whitespace keys return Nothing without scanning the items.
        If String.IsNullOrWhiteSpace(key) Then
            Return Nothing
        End If

        For Each itm As BabDataValue In Me
            ' Items whose Key is Nothing are skipped. Otherwise the comparison ignores case, so
            ' "ab_1" matches "AB_1".
            If itm.Key IsNot Nothing AndAlso itm.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return itm
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Search BabData by RowCol
    ''' </summary>
    ''' <param name="rowId">RowId Key (BabDatas.RowId)</param>
    ''' <param name="columnId">ColumnId Key (BabDatas.ColumnId)</param>
    ''' <returns>BabData (When exists)</returns>
    ''' <remarks>null (Nothing) when not found</remarks>
    Private Function FindByRowCol(ByVal rowId As String, ByVal columnId As String) As BabDataValue
        ' Both ids must be non-blank. If either one is empty or whitespace, the result is Nothing.
        If String.IsNullOrWhiteSpace(rowId) Then
            Return Nothing
        ElseIf String.IsNullOrWhiteSpace(columnId) Then
            Return Nothing
        End If

        For Each itm As BabDataValue In Me
            ' The outer And evaluates both halves. Each half guards its own Nothing check with
            ' AndAlso, so a missing Row or Column only fails that half and raises no exception.
            If (itm.Row IsNot Nothing AndAlso String.Equals(itm.Row.Id, rowId, StringComparison.OrdinalIgnoreCase)) _
                    And (itm.Column IsNot Nothing AndAlso String.Equals(itm.Column.Id, columnId, StringComparison.OrdinalIgnoreCase)) Then
                Return itm
            End If
        Next

        Return Nothing
    End Function

#End Region

End Class
