' Stand-in for the maker's Ixtelix.Data.DataTableObject: a bindable list of entities over a shared table of the data set.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Ixtelix.Data

    ''' <summary>
    ''' A list of entities. A list built from arguments reads the rows of its table that match the
    ''' statement (branch, client, year and the arguments) into the data set's shared table and
    ''' shows those that match its filter expression, in its sort order. A list built from
    ''' another list's items (getList, filteredList) shares that list's rows. Added, changed and
    ''' removed entities are written by Save.
    ''' </summary>
    Public MustInherit Class DataTableObject(Of T As {DataRowObject, New})
        Inherits BindingList(Of T)
        Implements IDisposable, IEntityList

        Private _dbArgs As Object()
        Private _filter As String
        Private _sort As String
        Private _getList As Func(Of IEnumerable(Of T))
        Private _sourceList As DataTableObject(Of T)
        Private _conditions As New List(Of KeyValuePair(Of String, Object))
        Private _metadata As EntityClassMetadataAttribute
        Private _raiseBeforeBulk As Boolean = True
        Private ReadOnly _rowItems As New Dictionary(Of DataRow, T)
        Private ReadOnly _removed As New List(Of T)
        Private ReadOnly _parents As New Dictionary(Of String, Object)

        ''' <summary>
        ''' Raised after the list read its data again.
        ''' </summary>
        Public Event DataReloaded As EventHandler

#Region "Construction"

        Protected Sub New()
        End Sub

        Protected Sub New(dbArgs As Object(), filterExpression As String, sort As String, noLoadData As Boolean, failSilently As Boolean)
            Init(dbArgs, filterExpression, sort, noLoadData, failSilently)
        End Sub

        ''' <summary>
        ''' A list of the items getList returns (evaluated again by Refresh), sharing the rows of
        ''' sourceList.
        ''' </summary>
        Protected Sub New(getList As Func(Of IEnumerable(Of T)), sort As String, sourceList As DataTableObject(Of T))
            InitFromList(getList, sort, sourceList)
        End Sub

        Protected Sub New(filteredList As IEnumerable(Of T), sort As String, sourceList As DataTableObject(Of T))
            InitFromList(Function() filteredList, sort, sourceList)
        End Sub

        <Obsolete("Use a constructor with sourceList.")>
        Protected Sub New(list As IEnumerable(Of T), sort As String)
            InitFromList(Function() list, sort, Nothing)
        End Sub

        ''' <summary>
        ''' Reads the data unless noLoadData is set; failSilently keeps a failed read from throwing.
        ''' </summary>
        Friend Sub Init(dbArgs As Object(), filterExpression As String, sort As String, noLoadData As Boolean, failSilently As Boolean)
            _dbArgs = dbArgs
            _filter = filterExpression
            _sort = sort
            _conditions = DataSet.BuildStatement(Metadata.TableName, SqlStringTypes.Select, _dbArgs).Conditions
            If Not noLoadData Then LoadData(failSilently, False)
        End Sub

        Friend Sub InitFromList(getList As Func(Of IEnumerable(Of T)), sort As String, sourceList As DataTableObject(Of T))
            _getList = getList
            _sort = sort
            _sourceList = sourceList
            _conditions = If(sourceList IsNot Nothing, sourceList._conditions, DataSet.BuildStatement(Metadata.TableName, SqlStringTypes.Select, Nothing).Conditions)
            Refresh()
        End Sub

        Protected MustOverride ReadOnly Property Connection As Object
        Protected MustOverride ReadOnly Property DataSet As BaseDataSet

        ''' <summary>
        ''' Lets a subclass hand its manager to each entity it takes.
        ''' </summary>
        Friend Overridable Sub PrepareItem(item As T)
        End Sub

#End Region

#Region "Data"

        Private ReadOnly Property Metadata As EntityClassMetadataAttribute
            Get
                If _metadata Is Nothing Then
                    _metadata = CType(Attribute.GetCustomAttribute(GetType(T), GetType(EntityClassMetadataAttribute)), EntityClassMetadataAttribute)
                    If _metadata Is Nothing Then _metadata = CType(Attribute.GetCustomAttribute(Me.GetType(), GetType(EntityClassMetadataAttribute)), EntityClassMetadataAttribute)
                    If _metadata Is Nothing Then Throw New InvalidOperationException(String.Format("{0} hat kein EntityClassMetadata.", GetType(T).Name))
                End If
                Return _metadata
            End Get
        End Property

        ''' <summary>
        ''' The data set's shared table of the entity.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property DataTable As DataTable
            Get
                Return DataSet.GetEntityTable(Metadata.TableName, Metadata.DataTableName)
            End Get
        End Property

        ''' <summary>
        ''' Reads the list's rows from the database into the shared table: rows without unsaved
        ''' changes take the stored values, rows gone from the database leave the table, rows with
        ''' unsaved changes keep them. discardChanges first drops the unsaved changes of this
        ''' list's own entities.
        ''' </summary>
        Private Sub LoadData(failSilently As Boolean, discardChanges As Boolean)
            Try
                Dim table As DataTable = DataTable
                Dim stmt As SqlStatement = DataSet.BuildStatement(Metadata.TableName, SqlStringTypes.Select, _dbArgs)
                _conditions = stmt.Conditions.ToList()
                If Metadata.FilteringOnServer Then
                    For Each cond In ServerConditions(table)
                        stmt.AddCondition(cond.Key, cond.Value)
                    Next
                End If

                Dim loaded As DataTable = table.Clone()
                DataSet.Fill(loaded, stmt, Connection)

                If discardChanges Then
                    For Each item As T In Items.Concat(_removed).ToList()
                        Dim row As DataRow = If(item Is Nothing, Nothing, item.DataRow)
                        If row IsNot Nothing AndAlso row.Table Is table AndAlso row.RowState <> DataRowState.Unchanged AndAlso row.RowState <> DataRowState.Detached Then row.RejectChanges()
                    Next
                    _removed.Clear()
                End If
                Dim existing As New Dictionary(Of String, DataRow)
                For Each row As DataRow In table.Rows
                    existing(KeyText(row)) = row
                Next
                Dim keys As New HashSet(Of String)
                For Each source As DataRow In loaded.Rows
                    Dim key As String = KeyText(source)
                    keys.Add(key)
                    Dim row As DataRow = Nothing
                    If Not existing.TryGetValue(key, row) Then
                        table.Rows.Add(source.ItemArray).AcceptChanges()
                    ElseIf row.RowState = DataRowState.Unchanged Then
                        row.ItemArray = source.ItemArray
                        row.AcceptChanges()
                    End If
                Next
                For Each row As DataRow In table.Select(ConditionFilter(table, stmt.Conditions))
                    If row.RowState = DataRowState.Unchanged AndAlso Not keys.Contains(KeyText(row)) Then table.Rows.Remove(row)
                Next
                For Each key As String In table.ExtendedProperties.Keys.Cast(Of String)().Where(Function(k) k.StartsWith("NextId|")).ToList()
                    table.ExtendedProperties.Remove(key)
                Next
            Catch ex As Exception When failSilently
                ' the list stays as it was
            End Try
            Refresh()
            RaiseEvent DataReloaded(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' The primary key values of a row (all values without a key) as one text.
        ''' </summary>
        Private Shared Function KeyText(row As DataRow) As String
            Dim version As DataRowVersion = If(row.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Default)
            Dim cols As IEnumerable(Of DataColumn) = If(row.Table.PrimaryKey.Length > 0, row.Table.PrimaryKey, row.Table.Columns.Cast(Of DataColumn)())
            Return String.Join(ChrW(0), cols.Select(Function(c) Convert.ToString(row(c, version), CultureInfo.InvariantCulture)))
        End Function

        ''' <summary>
        ''' The conditions "[Column] = number" joined by AND at the top of the filter expression, as
        ''' (database column, value): the part of the filter the database can apply.
        ''' </summary>
        Private Function ServerConditions(table As DataTable) As List(Of KeyValuePair(Of String, Object))
            Dim result As New List(Of KeyValuePair(Of String, Object))
            If String.IsNullOrWhiteSpace(_filter) Then Return result
            ' split at AND outside quotes and parentheses; an OR there leaves everything to the list
            Dim parts As New List(Of String)
            Dim depth As Integer = 0
            Dim quoted As Boolean = False
            Dim start As Integer = 0
            For i As Integer = 0 To _filter.Length - 1
                Dim ch As Char = _filter(i)
                If ch = "'"c Then
                    quoted = Not quoted
                ElseIf Not quoted AndAlso ch = "("c Then
                    depth += 1
                ElseIf Not quoted AndAlso ch = ")"c Then
                    depth -= 1
                ElseIf Not quoted AndAlso depth = 0 AndAlso (i = 0 OrElse Not Char.IsLetterOrDigit(_filter(i - 1))) Then
                    Dim word As Match = Regex.Match(_filter.Substring(i), "^(AND|OR)\b", RegexOptions.IgnoreCase)
                    If word.Success AndAlso word.Length = 2 Then Return result
                    If word.Success Then
                        parts.Add(_filter.Substring(start, i - start))
                        start = i + 3
                    End If
                End If
            Next
            parts.Add(_filter.Substring(start))
            For Each part As String In parts
                Dim m As Match = Regex.Match(part, "^[\s(]*\[?(\w+)\]?\s*=\s*(-?\d+)[\s)]*$")
                If Not m.Success Then Continue For
                Dim col As DataColumn = table.Columns(m.Groups(1).Value)
                If col Is Nothing OrElse col.ExtendedProperties("DbField") Is Nothing Then Continue For
                result.Add(New KeyValuePair(Of String, Object)(CStr(col.ExtendedProperties("DbField")), Long.Parse(m.Groups(2).Value, CultureInfo.InvariantCulture)))
            Next
            Return result
        End Function

        ''' <summary>
        ''' The conditions as a filter expression of the table.
        ''' </summary>
        Private Shared Function ConditionFilter(table As DataTable, conditions As IEnumerable(Of KeyValuePair(Of String, Object))) As String
            Dim parts As New List(Of String)
            For Each cond In conditions
                Dim col As DataColumn = FieldColumn(table, cond.Key)
                Dim name As String = "[" & col.ColumnName.Replace("]", "\]") & "]"
                If cond.Value Is Nothing OrElse TypeOf cond.Value Is DBNull Then
                    parts.Add(name & " IS NULL")
                Else
                    parts.Add(name & " = " & Literal(ValueConverter.ChangeType(cond.Value, col.DataType)))
                End If
            Next
            Return String.Join(" AND ", parts)
        End Function

        Private Shared Function FieldColumn(table As DataTable, field As String) As DataColumn
            Return table.Columns.Cast(Of DataColumn)().First(Function(c) String.Equals(CStr(c.ExtendedProperties("DbField")), field, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Shared Function Literal(value As Object) As String
            If TypeOf value Is String Then Return "'" & CStr(value).Replace("'", "''") & "'"
            If TypeOf value Is DateTime Then Return "#" & CDate(value).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "#"
            If TypeOf value Is Boolean Then Return If(CBool(value), "true", "false")
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Builds the items again without reading the database: from getList, or from the rows of
        ''' the shared table that match the list's statement and filter expression (new entities
        ''' added through this list stay).
        ''' </summary>
        Public Sub Refresh()
            Dim newItems As List(Of T)
            If _getList IsNot Nothing Then
                newItems = SortItems(_getList().Where(Function(i) i IsNot Nothing AndAlso (i.DataRow Is Nothing OrElse (i.DataRow.RowState <> DataRowState.Deleted AndAlso i.DataRow.RowState <> DataRowState.Detached))))
            Else
                Dim table As DataTable = DataTable
                Dim filter As String = ConditionFilter(table, _conditions)
                If Not String.IsNullOrWhiteSpace(_filter) Then filter = If(filter.Length > 0, filter & " AND (" & _filter & ")", _filter)
                Dim sort As String = If(String.IsNullOrWhiteSpace(_sort), Metadata.DefaultSort, _sort)
                ' Without a sort the rows come in the order of their Id, not of their generated Key.
                If String.IsNullOrWhiteSpace(sort) AndAlso table.Columns.Contains("Id") Then sort = "Id"
                Dim rows As DataRow() = table.Select(filter, If(sort, ""), DataViewRowState.CurrentRows)
                newItems = rows.Select(Function(r) GetItem(r)).ToList()
                Dim shown As New HashSet(Of DataRow)(rows)
                newItems.AddRange(_rowItems.Where(Function(p) p.Key.RowState = DataRowState.Added AndAlso p.Key.Table Is table AndAlso Not shown.Contains(p.Key)).Select(Function(p) p.Value))
                For Each row In _rowItems.Keys.Where(Function(r) r.RowState = DataRowState.Detached OrElse r.Table IsNot table).ToList()
                    _rowItems.Remove(row)
                Next
            End If

            Dim raise As Boolean = RaiseListChangedEvents
            RaiseListChangedEvents = False
            Try
                MyBase.ClearItems()
                For Each item As T In newItems
                    MyBase.InsertItem(Count, item)
                Next
            Finally
                RaiseListChangedEvents = raise
            End Try
            If raise Then ResetBindings()
        End Sub

        Private Function GetItem(row As DataRow) As T
            Dim item As T = Nothing
            If Not _rowItems.TryGetValue(row, item) Then
                item = New T()
                item.Attach(row, Me)
                PrepareItem(item)
                _rowItems(row) = item
            End If
            Return item
        End Function

        ''' <summary>
        ''' Orders the items by the properties of a sort text such as "Beginning DESC, Ending".
        ''' </summary>
        Private Function SortItems(source As IEnumerable(Of T)) As List(Of T)
            Dim list As List(Of T) = source.ToList()
            If String.IsNullOrWhiteSpace(_sort) Then Return list
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
            Dim ordered As IOrderedEnumerable(Of T) = Nothing
            For Each part As String In _sort.Split(","c)
                Dim m As Match = Regex.Match(part.Trim(), "^\[?(\w+)\]?(?:\s+(ASC|DESC))?$", RegexOptions.IgnoreCase)
                Dim prop As PropertyDescriptor = If(m.Success, props.Find(m.Groups(1).Value, True), Nothing)
                If prop Is Nothing Then Continue For
                Dim key As Func(Of T, Object) = Function(i) prop.GetValue(i)
                Dim descending As Boolean = String.Equals(m.Groups(2).Value, "DESC", StringComparison.OrdinalIgnoreCase)
                If ordered Is Nothing Then
                    ordered = If(descending, list.OrderByDescending(key, Comparer(Of Object).Default), list.OrderBy(key, Comparer(Of Object).Default))
                Else
                    ordered = If(descending, ordered.ThenByDescending(key, Comparer(Of Object).Default), ordered.ThenBy(key, Comparer(Of Object).Default))
                End If
            Next
            Return If(ordered Is Nothing, list, ordered.ToList())
        End Function

        ''' <summary>
        ''' Reads the data again from the database; a list of another list's items has that list
        ''' read again.
        ''' </summary>
        Public Sub Requery()
            Requery(False)
        End Sub

        Public Sub Requery(failSilently As Boolean)
            If _getList Is Nothing Then
                LoadData(failSilently, True)
            Else
                If _sourceList IsNot Nothing Then _sourceList.Requery(failSilently)
                Refresh()
                RaiseEvent DataReloaded(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' The sort order of the list, set at run time.
        ''' </summary>
        Public Property Sort As String
            Get
                Return _sort
            End Get
            Set(value As String)
                _sort = value
                Refresh()
            End Set
        End Property

#End Region

#Region "Adding and removing"

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            InsertItemCore(index, item)
        End Sub

        Public Sub AddRange(items As IEnumerable(Of T))
            For Each item As T In items.ToList()
                Add(item)
            Next
        End Sub

        ''' <summary>
        ''' Puts an entity into the list: an entity without a row of the shared table gets one,
        ''' holding its values, the list's branch, client, year and arguments, a new key and a new
        ''' Id (CreateId).
        ''' </summary>
        Protected Overridable Sub InsertItemCore(index As Integer, item As T)
            If item IsNot Nothing Then
                Dim table As DataTable = DataTable
                Dim row As DataRow = item.DataRow
                If row Is Nothing OrElse row.Table IsNot table OrElse row.RowState = DataRowState.Detached Then
                    row = table.NewRow()
                    For Each cond In _conditions
                        Dim col As DataColumn = FieldColumn(table, cond.Key)
                        row(col) = ValueConverter.ChangeType(cond.Value, col.DataType)
                    Next
                    For Each col As DataColumn In table.PrimaryKey
                        If col.DataType Is GetType(String) Then row(col) = Guid.NewGuid().ToString("N")
                    Next
                    item.Attach(row, Me)
                    table.Rows.Add(row)
                    CreateId(row)
                    PrepareItem(item)
                Else
                    If row.RowState = DataRowState.Deleted Then row.RejectChanges()
                    _removed.RemoveAll(Function(i) i Is item)
                    If item.MyCollection Is Nothing Then item.Attach(row, Me)
                End If
                _rowItems(row) = item
                If _sourceList IsNot Nothing AndAlso Not _sourceList.Items.Any(Function(i) i Is item) Then _sourceList.AddFromList(item)
            End If
            MyBase.InsertItem(index, item)
        End Sub

        Private Sub AddFromList(item As T)
            _rowItems(item.DataRow) = item
            MyBase.InsertItem(Count, item)
        End Sub

        ''' <summary>
        ''' A new entity goes in as Add puts it, through InsertItem, so a list's InsertItem sees it.
        ''' </summary>
        Protected Overrides Function AddNewCore() As Object
            Dim item As New T()
            InsertItem(Count, item)
            Return item
        End Function

        ''' <summary>
        ''' Gives a new row a new Id: one above the highest Id of the list's branch, client and
        ''' year in the database and in the table. Only an Id column of an integer type without
        ''' a value is filled.
        ''' </summary>
        Protected Overridable Sub CreateId(dataRow As DataRow)
            Dim col As DataColumn = dataRow.Table.Columns("Id")
            If col Is Nothing OrElse Not (col.DataType Is GetType(Integer) OrElse col.DataType Is GetType(Long)) Then Return
            If Not (TypeOf dataRow(col) Is DBNull) AndAlso Convert.ToInt64(dataRow(col)) <> 0 Then Return

            Dim table As DataTable = dataRow.Table
            Dim cacheKey As String = "NextId|" & ConditionFilter(table, _conditions)
            Dim nextId As Long
            If table.ExtendedProperties.ContainsKey(cacheKey) Then
                nextId = CLng(table.ExtendedProperties(cacheKey))
            Else
                Dim highest As Object = table.Compute("MAX([" & col.ColumnName & "])", ConditionFilter(table, _conditions))
                nextId = If(TypeOf highest Is DBNull, 0, Convert.ToInt64(highest)) + 1
                If DataSet.Connection IsNot Nothing Then
                    Dim stmt As New SqlStatement() With {.Text = "SELECT MAX(" & CStr(col.ExtendedProperties("DbField")).AddBrackets() & ") FROM " & CStr(table.ExtendedProperties("DbTable")).AddBrackets()}
                    For Each cond In _conditions
                        stmt.AddCondition(cond.Key, cond.Value)
                    Next
                    Dim dbHighest As Object = DataSet.Scalar(stmt)
                    If dbHighest IsNot Nothing AndAlso Not TypeOf dbHighest Is DBNull Then nextId = Math.Max(nextId, Convert.ToInt64(dbHighest, CultureInfo.InvariantCulture) + 1)
                End If
            End If
            dataRow(col) = ValueConverter.ChangeType(nextId, col.DataType)
            table.ExtendedProperties(cacheKey) = nextId + 1
        End Sub

        ''' <summary>
        ''' Taking an entity out of the list marks its row deleted (a new one disappears).
        ''' </summary>
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim item As T = Items(index)
            MarkDeleted(item)
            MyBase.RemoveItem(index)
            If _sourceList IsNot Nothing Then _sourceList.DropFromList(item)
        End Sub

        Private Sub MarkDeleted(item As T)
            Dim row As DataRow = If(item Is Nothing, Nothing, item.DataRow)
            If row Is Nothing Then Return
            Select Case row.RowState
                Case DataRowState.Added
                    row.Delete()
                Case DataRowState.Unchanged, DataRowState.Modified
                    row.Delete()
                    If Not _removed.Any(Function(i) i Is item) Then _removed.Add(item)
            End Select
        End Sub

        Private Sub DropFromList(item As T)
            For index As Integer = Count - 1 To 0 Step -1
                If Items(index) Is item Then MyBase.RemoveItem(index)
            Next
            If item.DataRow IsNot Nothing AndAlso item.DataRow.RowState = DataRowState.Deleted AndAlso Not _removed.Any(Function(i) i Is item) Then _removed.Add(item)
        End Sub

        ''' <summary>
        ''' Removes every entity and saves.
        ''' </summary>
        Public Function DeleteAll() As Boolean
            For index As Integer = Count - 1 To 0 Step -1
                RemoveAt(index)
            Next
            Return Save()
        End Function

        ''' <summary>
        ''' Runs the table's delete statement with the arguments, kept to the list's branch, client
        ''' and year, and returns the number of rows deleted; requery reads the list again.
        ''' </summary>
        Public Function DeleteRows(dbArgs As Object(), requery As Boolean) As Integer
            Dim stmt As SqlStatement = DataSet.BuildStatement(Metadata.TableName, SqlStringTypes.Delete, dbArgs)
            For Each cond In _conditions
                If Not stmt.Conditions.Any(Function(c) String.Equals(c.Key, cond.Key, StringComparison.OrdinalIgnoreCase)) Then stmt.AddCondition(cond.Key, cond.Value)
            Next
            Dim count As Integer = DataSet.Execute(stmt)
            If requery Then Me.Requery()
            Return count
        End Function

        Private Function RemoveEntity(item As DataRowObject) As Boolean Implements IEntityList.RemoveEntity
            For index As Integer = Count - 1 To 0 Step -1
                If Items(index) Is item Then
                    RemoveAt(index)
                    Return True
                End If
            Next
            Dim entity As T = DirectCast(item, T)
            If entity.DataRow Is Nothing OrElse entity.DataRow.RowState = DataRowState.Deleted OrElse entity.DataRow.RowState = DataRowState.Detached Then Return False
            MarkDeleted(entity)
            Return True
        End Function

#End Region

#Region "Saving"

        <Browsable(False)>
        Public ReadOnly Property HasChanges As Boolean
            Get
                Return ChangedItems().Count > 0
            End Get
        End Property

        Private Function ChangedItems() As List(Of T)
            Dim result As New List(Of T)
            For Each item As T In Items.Concat(_removed)
                Dim row As DataRow = If(item Is Nothing, Nothing, item.DataRow)
                ' An entity whose edit is not ended yet (bound controls began it) counts as changed.
                If row Is Nothing OrElse Not item.HasChanges Then Continue For
                If Not result.Any(Function(i) i Is item) Then result.Add(item)
            Next
            Return result
        End Function

        Public Function Save() As Boolean
            Return Save(False)
        End Function

        ''' <summary>
        ''' Writes the added, changed and removed entities (see BaseDataSet): False when an entity
        ''' has errors after Validating or a reference save fails. OnAfterSaving follows a
        ''' successful save.
        ''' </summary>
        Public Function Save(enableRefCollectionUpdater As Boolean) As Boolean
            Dim toSave As List(Of T) = ChangedItems()
            For Each item As T In toSave.Where(Function(i) i.DataRow.HasVersion(DataRowVersion.Proposed))
                item.EndEdit()
            Next
            If Not SaveItems(toSave) Then Return False
            OnAfterSaving(enableRefCollectionUpdater)
            Return True
        End Function

        Private Function SaveItems(toSave As List(Of T)) As Boolean
            If toSave.Count = 0 Then Return True
            If Not DataSet.SaveEntities(toSave.Cast(Of DataRowObject)().ToList(), Metadata.ConflictOption) Then Return False
            _removed.RemoveAll(Function(i) i.DataRow Is Nothing OrElse i.DataRow.RowState = DataRowState.Detached)
            For index As Integer = Count - 1 To 0 Step -1
                Dim row As DataRow = Items(index).DataRow
                If row IsNot Nothing AndAlso row.RowState = DataRowState.Detached Then MyBase.RemoveItem(index)
            Next
            Return True
        End Function

        Private Function SaveEntity(item As DataRowObject) As Boolean Implements IEntityList.SaveEntity
            Dim entity As T = DirectCast(item, T)
            If entity.DataRow.RowState = DataRowState.Unchanged Then Return True
            Return SaveItems(New List(Of T) From {entity})
        End Function

        Protected Overridable Sub OnAfterSaving(enableRefCollectionUpdater As Boolean)
        End Sub

        ''' <summary>
        ''' Undoes every unsaved change of the list's entities.
        ''' </summary>
        Public Sub Cancel()
            For Each item As T In _removed
                If item.DataRow IsNot Nothing AndAlso item.DataRow.RowState = DataRowState.Deleted Then item.DataRow.RejectChanges()
            Next
            _removed.Clear()
            For Each item As T In Items.ToList()
                Dim row As DataRow = If(item Is Nothing, Nothing, item.DataRow)
                If row IsNot Nothing AndAlso row.HasVersion(DataRowVersion.Proposed) Then row.CancelEdit()
                If row IsNot Nothing AndAlso (row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified) Then row.RejectChanges()
                If item IsNot Nothing Then item.ClearErrors()
            Next
            Refresh()
        End Sub

        ''' <summary>
        ''' The error of the first entity that has one, else "".
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property FirstError As String
            Get
                Dim item As T = Items.Concat(_removed).FirstOrDefault(Function(i) i IsNot Nothing AndAlso i.HasErrors)
                Return If(item Is Nothing, "", item.Error)
            End Get
        End Property

#End Region

#Region "Bulk import"

        ''' <summary>
        ''' Many entities follow: list events and the table's index upkeep are suspended.
        ''' </summary>
        Public Sub BeginBulkImport()
            _raiseBeforeBulk = RaiseListChangedEvents
            RaiseListChangedEvents = False
            DataTable.BeginLoadData()
        End Sub

        ''' <summary>
        ''' Ends a bulk import; cancel drops what was imported and not saved.
        ''' </summary>
        Public Sub EndBulkImport(cancel As Boolean)
            DataTable.EndLoadData()
            RaiseListChangedEvents = _raiseBeforeBulk
            If cancel Then Me.Cancel()
            If RaiseListChangedEvents Then ResetBindings()
        End Sub

#End Region

#Region "Lookup and parents"

        ''' <summary>
        ''' The first entity whose property has the value.
        ''' </summary>
        Public Function FindItem(propertyName As String, value As Object) As T
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(GetType(T)).Find(propertyName, True)
            If prop Is Nothing Then Throw New ArgumentException(String.Format("{0} hat keine Eigenschaft ""{1}"".", GetType(T).Name, propertyName), NameOf(propertyName))
            Dim wanted As Object = If(value Is Nothing OrElse TypeOf value Is DBNull, Nothing, ValueConverter.ChangeType(value, prop.PropertyType))
            Return Items.FirstOrDefault(Function(i) Object.Equals(prop.GetValue(i), wanted))
        End Function

        ''' <summary>
        ''' Searching by a property, as BindingSource.Find asks of its list.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportsSearchingCore As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overrides Function FindCore(prop As PropertyDescriptor, key As Object) As Integer
            Return IndexOf(FindItem(prop.Name, key))
        End Function

        ''' <summary>
        ''' Checks a value against an entity member's metadata (its MaxLength).
        ''' </summary>
        Public Function ValidateValue(propertyName As String, value As Object, throwOnError As Boolean) As Boolean
            Dim member = GetType(T).GetProperty(propertyName)
            If member Is Nothing Then Throw New ArgumentException(String.Format("{0} hat keine Eigenschaft {1}.", GetType(T).Name, propertyName), NameOf(propertyName))
            Dim meta = CType(Attribute.GetCustomAttribute(member, GetType(EntityMemberMetadataAttribute)), EntityMemberMetadataAttribute)
            Dim fits As Boolean = meta Is Nothing OrElse meta.MaxLength <= 0 OrElse value Is Nothing OrElse CStr(value).Length <= meta.MaxLength
            If Not fits AndAlso throwOnError Then
                Throw New ArgumentException(String.Format("{0} ist länger als {1} Zeichen.", propertyName, meta.MaxLength), NameOf(value))
            End If
            Return fits
        End Function

        Public Function GetParentObj(Of P)(key As String) As P
            Dim value As Object = Nothing
            If _parents.TryGetValue(key, value) Then Return CType(value, P)
            Return Nothing
        End Function

        Public Sub SetParentObj(Of P)(key As String, obj As P)
            _parents(key) = obj
        End Sub

#End Region

        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            MyBase.ClearItems()
            _rowItems.Clear()
            _removed.Clear()
            _parents.Clear()
        End Sub

    End Class

    ''' <summary>
    ''' A list whose entities belong to a manager.
    ''' </summary>
    Public MustInherit Class DataTableObject(Of T As {DataRowObject(Of TManager), New}, TManager)
        Inherits DataTableObject(Of T)

        Private _manager As TManager

        Protected Sub New(manager As TManager)
            _manager = manager
        End Sub

        Protected Sub New(manager As TManager, dbArgs As Object(), filterExpression As String, sort As String, noLoadData As Boolean, failSilently As Boolean)
            _manager = manager
            Init(dbArgs, filterExpression, sort, noLoadData, failSilently)
        End Sub

        Protected Sub New(manager As TManager, getList As Func(Of IEnumerable(Of T)), sort As String, sourceList As DataTableObject(Of T))
            _manager = manager
            InitFromList(getList, sort, sourceList)
        End Sub

        Protected Sub New(manager As TManager, filteredList As IEnumerable(Of T), sort As String, sourceList As DataTableObject(Of T))
            _manager = manager
            InitFromList(Function() filteredList, sort, sourceList)
        End Sub

        <Obsolete("Use a constructor with sourceList.")>
        Protected Sub New(manager As TManager, list As IEnumerable(Of T), sort As String)
            _manager = manager
            InitFromList(Function() list, sort, Nothing)
        End Sub

        Protected Overloads Sub Init(manager As TManager, dbArgs As Object(), filterExpression As String, sort As String, noLoadData As Boolean, failSilently As Boolean)
            _manager = manager
            Init(dbArgs, filterExpression, sort, noLoadData, failSilently)
        End Sub

        <Browsable(False)>
        Public ReadOnly Property Manager As TManager
            Get
                Return _manager
            End Get
        End Property

        Friend Overrides Sub PrepareItem(item As T)
            If _manager IsNot Nothing Then item.AttachManager(_manager)
        End Sub

    End Class

End Namespace
