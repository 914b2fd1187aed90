' Exposes the sta_fil table to COM clients as a collection of Filter rows built on the generic
' Table base. The IFilters members are private and only forward to the base class, so COM callers
' reach them through the interface. Lookups by primary key, unique key and name scan the rows
' already held in the collection. The constructors choose between a normal load, no load, a filter
' or sort expression, or a getList delegate paired with a source list.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal


''' <summary>
''' ClassInterfaceType.None together with ComDefaultInterface means COM clients see only the
''' IFilters members, not this class's own public surface.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IFilters))>
<Guid("750C1C6A-5163-4045-B39F-9F07E919F55D")>
<DisplayName("Filterdaten")>
<Description("Tabelle: sta_fil")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="sta_fil", DataTableName:="Filters", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Filters
	Inherits Table(Of Filter, Application)
	Implements IFilters

	Friend Sub New(manager As Application)
		MyBase.New(manager)
	End Sub

	Friend Sub New(manager As Application, noLoadData As Boolean)
		MyBase.New(manager, noLoadData)
	End Sub

	''' <summary>
	''' Nothing fills the base's list-delegate slot, so only the filter expression and sort reach
	''' the base.
	''' </summary>
	Friend Sub New(manager As Application, filterExpression As String, sort As String)
		MyBase.New(manager, Nothing, filterExpression, sort)
	End Sub

	Friend Sub New(manager As Application, filterExpression As String)
		MyBase.New(manager, Nothing, filterExpression, "")
	End Sub

	Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of Filter)), sort As String, sourceList As Filters)
		MyBase.New(manager, getList, sort, sourceList)
	End Sub

	Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of Filter)), sourceList As Filters)
		MyBase.New(manager, getList, "", sourceList)
	End Sub

#Region "IFilters Interface Implementierung"

	'Implementierung des Interface (IFilters)
	Private ReadOnly Property GetItem(index As Integer) As Filter Implements IFilters.Item
		Get
			' Private because it is meant to be reached only through IFilters.Item; it reads the
			' base indexer.
			Return MyBase.Item(index)
		End Get
	End Property

	Private ReadOnly Property GetCount() As Integer Implements IFilters.Count
		Get
			Return MyBase.Count
		End Get
	End Property

	''' <summary>
	''' Shadows hides any inherited Application member; the Obsolete flag only warns and the
	''' property returns Manager.
	''' </summary>
	<Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!", False)>
	<Browsable(False)>
	<[ReadOnly](True)>
	Public Shadows ReadOnly Property Application As Application
		Get
			Return MyBase.Manager
		End Get
	End Property
	Private Sub Add(filter As Filter) Implements IFilters.Add
		MyBase.Add(filter)
	End Sub

	Private Sub Remove(filter As Filter) Implements IFilters.Remove
		MyBase.Remove(filter)
	End Sub

	Public Overloads Function ItemByPk(id As Integer) As Filter

		' An empty collection returns Nothing at once, without building the query.
		If MyBase.Count <= 0 Then
			Return Nothing
		End If

		' Object.Equals compares the boxed values, so Id matches by value; only the first match is
		' returned.
		Return Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault

	End Function
	Public Function ItemByUk([module] As Integer, id As Integer) As Filter
		If MyBase.Count <= 0 Then
			Return Nothing
		End If
		' And evaluates both tests, and a row must match both Module and Id.
		Return Me.Where(Function(itm) Object.Equals(itm.Module, [module]) And Object.Equals(itm.Id, id)).FirstOrDefault
	End Function

	Private Sub Requery() Implements IFilters.Requery
		MyBase.Requery()
	End Sub
	Private Function Save() As Boolean Implements IFilters.Save
		' Always passes False to the base Save, so interface callers cannot choose the other mode.
		Return MyBase.Save(False)
	End Function

	Private Function IFilters_GetEnumerator() As IEnumerator Implements IFilters.GetEnumerator
		Return MyBase.GetEnumerator()
	End Function

#End Region

	Public ReadOnly Property ItemByName(name As String) As Filter
		Get
			Return FindByName(name)
		End Get
	End Property

	Private Overloads Function FindByName(name As String) As Filter

		' VB string = treats Nothing as equal to "", so a Nothing name also returns Nothing here.
		If name = "" Then
			Return Nothing
		End If

		' A linear scan over all rows; the first row whose Name equals the argument wins.
		For Each f As Filter In Me
			If f.Name = name Then
				Return f
			End If
		Next

		Return Nothing

	End Function


End Class
