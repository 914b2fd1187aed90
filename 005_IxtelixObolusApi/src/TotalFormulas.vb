' Holds a set of TotalFormula rows from table ext_tfo, built on Table(Of TotalFormula,
' Application). The constructor that takes a Total filters the rows to that total's design id and
' total id and keeps the Total. InsertItem then stamps those two ids onto each inserted formula,
' so new entries belong to that total. The other constructors only pass filters, lists or load
' options to the base. Lookups scan the loaded items in memory, and the interface members delegate
' to base methods.
Imports Ixtelix.Data
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.ComponentModel.DataAnnotations
Imports Ixtelix.Obolus.Dal

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(ITotalFormulas))>
<Guid("653F72D7-D7D1-4067-B2D9-0AE94D16D19A")>
<ComponentModel.DisplayName("Totalformel")>
<ComponentModel.Description("Tabelle: ext_tfo")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="ext_tfo", DataTableName:="TotalFormulas", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True)>
Public Class TotalFormulas
        Inherits Table(Of TotalFormula, Application)
        Implements ITotalFormulas

    ''' <summary>
    ''' Set only by the Total constructor. Every other constructor leaves it Nothing, and InsertItem
    ''' reads it for each item that is not Nothing.
    ''' </summary>
    Private _total As Total

#Region "Internal Methods"

    Friend Sub New(app As Application, total As Total)
        ' Quotes in the id are doubled for the filter literal: design 5 and id "a'b" give
        ' ([DesignId] = 5) AND ([TotalId] = 'a''b'), and a Nothing id becomes ''.
        MyBase.New(app, String.Format("([DesignId] = {0}) AND ([TotalId] = '{1}')", total.Design.Id, If(total.Id, "").Replace("'", "''")), "")
        _total = total
    End Sub

    ''' <summary>
    ''' Matches Key ignoring case and returns the first hit; a blank or Nothing key gives Nothing.
    ''' </summary>
    Public ReadOnly Property ItemByKey(key As String) As TotalFormula
        Get
            Return FindByKey(key)
        End Get
    End Property

    Public Function FindByTotalId(totalId As String) As TotalFormula
        ' Blank ids return Nothing at once. Otherwise the first item whose TotalId equals the
        ' argument under VB string comparison is returned.
        If String.IsNullOrWhiteSpace(totalId) Then Return Nothing
        For Each itm In Me
            If itm.TotalId = totalId Then Return itm
        Next
        Return Nothing
    End Function

    Private Function FindByKey(key As String) As TotalFormula
        If String.IsNullOrWhiteSpace(key) Then Return Nothing
        For Each itm In Me
            If itm.Key IsNot Nothing AndAlso itm.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then Return itm
        Next
        Return Nothing
    End Function

    Protected Overrides Sub InsertItem(index As Integer, item As TotalFormula)
        If item IsNot Nothing Then
            ' Overwrites whatever ids the item carried, so a formula added here belongs to the
            ' bound total. A Nothing item passes to the base unchanged.
            item.TotalId = _total.Id
            item.DesignId = _total.Design.Id
        End If
        MyBase.InsertItem(index, item)
    End Sub

    Friend Sub New(manager As Application)
        MyBase.New(manager)
    End Sub

    Friend Sub New(manager As Application, noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

    Friend Sub New(manager As Application, filterExpression As String, sort As String)
        MyBase.New(manager, filterExpression:=filterExpression, sort:=sort)
    End Sub

    Friend Sub New(manager As Application, filterExpression As String)
        MyBase.New(manager, filterExpression:=filterExpression)
    End Sub

    Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of TotalFormula)), sort As String, sourceList As TotalFormulas)
        MyBase.New(manager, getList, sort, sourceList)
    End Sub

    Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of TotalFormula)), sourceList As TotalFormulas)
        MyBase.New(manager, getList, "", sourceList)
    End Sub
#End Region

    Private ReadOnly Property ITotalFormulas_Item(index As Integer) As TotalFormula Implements ITotalFormulas.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property ITotalFormulas_Count As Integer Implements ITotalFormulas.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!")>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application As Application Implements ITotalFormulas.Application
        Get
            Return Manager
        End Get
    End Property

    Private Sub ITotalFormulas_Add(totalFormula As TotalFormula) Implements ITotalFormulas.Add
        MyBase.Add(totalFormula)
    End Sub

    Private Sub ITotalFormulas_Remove(totalFormula As TotalFormula) Implements ITotalFormulas.Remove
        MyBase.Remove(totalFormula)
    End Sub

#Region "Unique Keys Find Methods"

    '''' <summary>
    '''' Finds and returns the TotalFormula object with [designId] = value, or Nothing if the object was not found.
    '''' </summary>
    '''' <param name="designId">The value of 'designId'.</param>
    Public Function ItemByPk(designId As Integer) As Ixtelix.Obolus.Api.TotalFormula
        ' Matches on DesignId alone, so when one design has several totals it returns the first
        ' formula of that design in collection order.
        If Me.Count <= 0 Then Return Nothing
        Return (From itm In Me Where Object.Equals(itm.DesignId, designId)).FirstOrDefault()
    End Function

    '''' <summary>
    '''' Finds and returns the TotalFormula object with [designId] = value AND [totalId] = value, or Nothing if the object was not found.
    '''' </summary>
    '''' <param name="designId">The value of 'etfoTit'.</param>
    '''' <param name="totalId">The value of 'etfoKto'.</param>
    Public Function ItemByUk(designId As Integer, totalId As System.String) As Ixtelix.Obolus.Api.TotalFormula
        If Me.Count <= 0 Then Return Nothing
        ' And does not short-circuit, so both conditions are checked for every item. Object.Equals
        ' compares the strings by value and case-sensitively.
        Return (From itm In Me Where Object.Equals(itm.DesignId, designId) And Object.Equals(itm.TotalId, totalId)).FirstOrDefault()
    End Function



#End Region

#Region "Explicitly implemented interface methods"
    Private Sub Requery() Implements ITotalFormulas.Requery
        MyBase.Requery()
    End Sub

    ''' <summary>
    ''' Calls the base Save with False; the interface offers no way to pass another value.
    ''' </summary>
    Private Function Save() As Boolean Implements ITotalFormulas.Save
        Return MyBase.Save(False)
    End Function

    ''' <summary>
    ''' Serves the non-generic interface enumerator from the collection's own GetEnumerator.
    ''' </summary>
    Private Function ITotalFormulas_GetEnumerator() As IEnumerator Implements ITotalFormulas.GetEnumerator
        Return Me.GetEnumerator()
    End Function

#End Region


End Class
