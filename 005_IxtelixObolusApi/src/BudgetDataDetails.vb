Option Explicit On
Option Strict On

Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None),
 System.Runtime.InteropServices.ComDefaultInterface(GetType(IBudgetDataDetails)),
 System.Runtime.InteropServices.Guid("54095B33-1657-46F4-9EB0-585DA4AB88BB"),
 System.ComponentModel.DisplayName("Budgetdaten(Detail)"),
 System.ComponentModel.Description("Tabelle: kos_bu2"),
 GridEditable(False),
 EntityClassMetadata(TableName:="kos_bu2", DataTableName:="BudgetDataDetails", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True)>
Public Class BudgetDataDetails
	Inherits Table(Of BudgetDataDetail, Application)
	Implements IBudgetDataDetails

#Region "Find-Methoden"
	Private Function FindByKey(ByVal key As String) As BudgetDataDetail
		If String.IsNullOrWhiteSpace(key) Then Return Nothing

		For Each item As BudgetDataDetail In Me
			' Items whose Key is Nothing are skipped. Keys match ordinally and ignore case, and
			' the first match in list order is returned.
			If item.Key IsNot Nothing AndAlso item.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then Return item
		Next

		Return Nothing
	End Function

	Private Function FindById(ByVal id As Integer) As BudgetDataDetail
		' An id of zero or less returns Nothing at once, even if an item holds that id.
		If id <= 0 Then Return Nothing

		For Each item As BudgetDataDetail In Me
			If item.Id = id Then Return item
		Next

		Return Nothing
	End Function

	''' <summary>
	''' This member implements IBudgetDataDetails.ItemByKey, the index-based Item implements Item.
	''' </summary>
	Public Shadows ReadOnly Property ItemByKey(ByVal key As String) As BudgetDataDetail Implements IBudgetDataDetails.ItemByKey
		Get
			Return FindByKey(key)
		End Get
	End Property

	Public Shadows ReadOnly Property ItemById(ByVal id As Integer) As BudgetDataDetail Implements IBudgetDataDetails.ItemById
		Get
			Return FindById(id)
		End Get
	End Property

	'31.03.2020 zur Findung von Ist-Daten mit Secondary-Key (siehe Imposter-Kopie zum Einsatz)
	Public Function Find(ByVal isForPeriod As Periodicity, ByVal periodicityNr As Integer, ByVal name As String) As BudgetDataDetail
		' A blank or Nothing name returns Nothing without scanning the list.
		If String.IsNullOrWhiteSpace(name) Then Return Nothing
		
		For Each item As BudgetDataDetail In Me
			Select Case isForPeriod
				Case Periodicity.Monthly
					' And evaluates both sides on every item. The name comparison uses the current
					' culture and ignores case, while Key lookups use ordinal comparison. The
					' first match in list order wins.
					If item.Month = periodicityNr And String.Equals(item.Name, name, StringComparison.CurrentCultureIgnoreCase) Then Return item

				Case Periodicity.Quarterly
					If item.Quarter = periodicityNr And String.Equals(item.Name, name, StringComparison.CurrentCultureIgnoreCase) Then Return item

				Case Periodicity.Semester
					If item.Semester = periodicityNr And String.Equals(item.Name, name, StringComparison.CurrentCultureIgnoreCase) Then Return item

				Case Periodicity.Year
					' Any Periodicity other than these four matches nothing, so the loop ends and
					' Nothing is returned.
					If item.Year = periodicityNr And String.Equals(item.Name, name, StringComparison.CurrentCultureIgnoreCase) Then Return item

			End Select
		Next

		Return Nothing
	End Function
#End Region

	''' <summary>
	''' Führt die Eintragung eines <see cref="BudgetDataDetailCore"/>-Objektes an der spezifizierten Position in dieser <see cref="BudgetDataDetails"/>-Liste durch.
	''' </summary>
	''' <param name="index">Der <see cref="Int32"/>-Index der Position.</param>
	''' <param name="item">Das <see cref="BudgetDataDetailCore"/>-Objekt, welches eingetragen werden soll.</param>
	''' <remarks>Hinweis zu den Link-Properties siehe Remarks bei <see cref="BudgetDataDetail"/>.</remarks>
	Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BudgetDataDetail)
		' This path copies the parent's Design.Id, Row and Column, rather than the id fields used
		' in InsertItemCore. Both copies happen before the base insert.
		If item IsNot Nothing AndAlso BudgetDataValue IsNot Nothing Then
			item.DesignId = BudgetDataValue.Design.Id
			item.Row = BudgetDataValue.Row
			item.Column = BudgetDataValue.Column
		End If

		MyBase.InsertItem(index, item)
	End Sub

#Region "Initializers"
	''' <summary>
	''' Konstruktor
	''' </summary>
	Friend Sub New(ByVal manager As Application)
		MyBase.New(manager)
	End Sub

	''' <summary>
	''' Konstruktor
	''' </summary>
	''' <param name="noLoadData">Wenn True, wird nur das Basisformat geschaffen OHNE Daten zu laden. Bei False wird erst nach erfolgter Initialisierung die entsprechende Query geladen.</param>
	Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
		MyBase.New(manager, noLoadData)
	End Sub

	Friend Sub New(ByVal manager As Application, ByVal filterExpression As String, ByVal sort As String)
		MyBase.New(manager, Nothing, filterExpression, sort)
	End Sub

	Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
		MyBase.New(manager, Nothing, filterExpression, "")
	End Sub

	Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of BudgetDataDetail)), ByVal sort As String, ByVal sourceList As BudgetDataDetails)
		MyBase.New(manager, getList, sort, sourceList)
	End Sub

	Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of BudgetDataDetail)), ByVal sourceList As BudgetDataDetails)
		MyBase.New(manager, getList, "", sourceList)
	End Sub

	Friend Sub New(ByVal manager As Application, ByVal parentValue As BudgetDataValue)
		' The parent's keys go into a filter string, so each single quote in RowId or ColumnId is
		' doubled to keep it inside its quoted literal, and a Nothing id becomes ''. For example,
		' RowId a'b becomes [RowId] = 'a''b'. parentValue itself must not be Nothing, because its
		' DesignId is read here.
		MyBase.New(manager, Nothing, "([DesignId] = " & parentValue.DesignId & ") AND ([RowId] = '" & If(parentValue.RowId, "").Replace("'", "''") & "') AND ([ColumnId] = '" & If(parentValue.ColumnId, "").Replace("'", "''") & "')", "")
		' The parent is stored only after the base constructor has run. BudgetDataValue reads it
		' back, and both insert paths use it to stamp new items. Lists built by the other
		' constructors have no parent, so their items are inserted unchanged.
		SetParentObj(Of BudgetDataValue)("BudgetDataValue", parentValue)    ' (16.01.2013) Parent-Datasource
	End Sub
#End Region

	''' <summary>
	''' Liefert die (Eltern)-<see cref="BudgetDataValue"/>-Instanz, zu der die <see cref="BudgetDataDetails"/> gehören.
	''' </summary>
	Friend ReadOnly Property BudgetDataValue() As BudgetDataValue
		Get
			Return GetParentObj(Of BudgetDataValue)("BudgetDataValue")
		End Get
	End Property

#Region "Interface-Implementierung IBudgetDataDetail"
	''' <summary>
	''' Liefert die spezifizierte Instanz aus der Liste aller <see cref="BudgetDataDetail"/>n.
	''' </summary>
	''' <param name="index">Der Index in der Liste.</param>
	''' <value>Eine singuläre <see cref="BudgetDataDetail"/>.</value>
	''' <returns>Die Instanz des <see cref="BudgetDataDetail"/>, welches mit dem Index übereinstimmt.</returns>
	Private ReadOnly Property Item(ByVal index As Integer) As BudgetDataDetail Implements IBudgetDataDetails.Item
		Get
			Return MyBase.Item(index)
		End Get
	End Property

	''' <summary>
	''' Liefert die Anzahl der Einträge der Collection.
	''' </summary>
	''' <value>Die Anzahl der Einträge der Collection.</value>
	''' <returns>Die Anzahl der Einträge in der Collection.</returns>
	Private ReadOnly Property Count() As Integer Implements IBudgetDataDetails.Count
		Get
			Return MyBase.Count
		End Get
	End Property

	''' <summary>
	''' Die <see cref="Application"/>-Instanz, zu der die <see cref="BudgetDataDetails"/> gehören.
	''' </summary>
	<ComponentModel.Browsable(False), ComponentModel.ReadOnly(True), Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf &
		"Please use the ""Manager"" property from now on!")>
	Public ReadOnly Property Application() As Application Implements IBudgetDataDetails.Application
		Get
			' This is the same instance as Manager, exposed under the interface name.
			Return Manager
		End Get
	End Property

	''' <summary>
	''' Fügt das spezifizierte <paramref name="budgetDataDetail"/> zur Liste hinzu.
	''' </summary>
	''' <param name="budgetDataDetail">Die spezifizierte Instanz.</param>
	Private Overloads Sub Add(ByVal budgetDataDetail As BudgetDataDetail) Implements IBudgetDataDetails.Add
		MyBase.Add(budgetDataDetail)
	End Sub

	''' <summary>
	''' Entfernt das spezifizierte <paramref name="budgetDataDetail"/> aus der Liste.
	''' </summary>
	''' <param name="budgetDataDetail">Das spezifizierte Objekt.</param>
	Private Overloads Sub Remove(ByVal budgetDataDetail As BudgetDataDetail) Implements IBudgetDataDetails.Remove
		MyBase.Remove(budgetDataDetail)
	End Sub

	''' <summary>
	''' Liefert das <see cref="BudgetDataDetail"/>-Objekt, welches dem spezifizierten Primärschlüssel <paramref name="id"/> entspricht.
	''' </summary>
	''' <param name="id">Der Primärschlüssel der gesuchten <see cref="BudgetDataDetail"/>.</param>
	''' <returns>Das <see cref="BudgetDataDetail"/>-Objekt mit passendem Primärschlüssel, oder Nothing, falls es diese nicht gibt.</returns>
	Public Function ItemByPk(ByVal id As Integer) As BudgetDataDetail Implements IBudgetDataDetails.ItemByPk
		If Me.Count <= 0 Then Return Nothing
		' Unlike ItemById, this lookup also accepts ids of zero or less and scans for them.
		Return (From itm As BudgetDataDetail In Me
				Where Object.Equals(itm.Id, id)).FirstOrDefault()
	End Function

	''' <summary>
	''' Liefert das <see cref="BudgetDataDetail"/>-Objekt, welches den spezifizierten Schlüsselfeldern entspricht.
	''' </summary>
	''' <param name="id">Ein Wert des Schlüsselfeldes [Id].</param>
	''' <param name="designId">Ein Wert des Schlüsselfeldes [DesignId].</param>
	''' <param name="rowId">Ein Wert des Schlüsselfeldes [RowId].</param>
	''' <param name="columnId">Ein Wert des Schlüsselfeldes [ColumnId].</param>
	''' <returns>Das <see cref="BudgetDataDetail"/>-Objekt mit passenden Schlüsselfeldern, oder Nothing, falls es diesen nicht gibt.</returns>
	Public Function ItemByUk(ByVal id As Integer, ByVal designId As Integer, ByVal rowId As String, ByVal columnId As String) As BudgetDataDetail Implements IBudgetDataDetails.ItemByUk
		If Me.Count <= 0 Then Return Nothing
		Return (From itm As BudgetDataDetail In Me
				Where Object.Equals(itm.Id, id) And Object.Equals(itm.DesignId, designId) And Object.Equals(itm.RowId, rowId) And Object.Equals(itm.ColumnId, columnId)).FirstOrDefault()
	End Function

	''' <summary>
	''' Diese Liste wird aus der Datenbank neu gefüllt, wobei entweder die erste Sort-Spalte (nur bei Reverse-Sort) ODER der Primärschlüssel 
	''' als Hilfe zur Suchoptimierung verwendet wird.
	''' </summary>
	Private Shadows Sub Requery() Implements IBudgetDataDetails.Requery
		MyBase.Requery()
	End Sub

	''' <summary>
	''' Aktualisiert die Datenbank (erst alle DELETEs, dann alle UPDATEs und zuguterletzt alle INSERTs).
	''' </summary>
	Private Function Save() As Boolean Implements IBudgetDataDetails.Save
		Return MyBase.Save(False)    ' Hinweis: Natürlich funktioniert das Speichern nur, wenn die Daten auf dem LOKALEN Entity geladen wurden!
	End Function

	Private Function GetEnumerator() As System.Collections.IEnumerator Implements IBudgetDataDetails.GetEnumerator
		' The cast makes the call use the collection's own enumerator. A plain GetEnumerator call
		' here would bind back to this private method.
		Return CType(Me, Collections.ObjectModel.Collection(Of BudgetDataDetail)).GetEnumerator()
	End Function
#End Region

	Protected Overrides Sub InsertItemCore(ByVal index As Integer, ByVal item As BudgetDataDetail)

		' Before the base insert, the item takes the parent's DesignId, RowId and ColumnId, so it
		' matches the filter that loaded this list. When there is no parent or the item is
		' Nothing, it passes through as is.
		If item IsNot Nothing AndAlso BudgetDataValue IsNot Nothing Then
			item.DesignId = BudgetDataValue.DesignId
			item.RowId = BudgetDataValue.RowId
			item.ColumnId = BudgetDataValue.ColumnId
		End If

		MyBase.InsertItemCore(index, item)
	End Sub

End Class
