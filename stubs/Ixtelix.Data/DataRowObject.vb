' Stand-in for the maker's Ixtelix.Data.DataRowObject: an entity whose values live in a DataRow, keyed by property name.
Imports System.ComponentModel

Namespace Ixtelix.Data

    ''' <summary>
    ''' An entity over one DataRow of a shared table. Until it gets a row (when a list takes it),
    ''' its values are kept by name and copied into the row then. Errors are kept per column;
    ''' the entity is valid when it has none.
    ''' </summary>
    Public MustInherit Class DataRowObject
        Implements INotifyPropertyChanged, IEditableObject, IDataErrorInfo

        Private _row As DataRow
        Private _pending As Dictionary(Of String, Object)
        Private _collection As IBindingList
        Private ReadOnly _relObjects As New Dictionary(Of String, Object)
        Private ReadOnly _columnErrors As New Dictionary(Of String, String)
        Private _rowError As String = ""

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub New()
        End Sub

        Protected Sub New(dataRow As DataRow)
            _row = dataRow
        End Sub

#Region "Row"

        <Browsable(False)>
        Public ReadOnly Property DataRow As DataRow
            Get
                Return _row
            End Get
        End Property

        ''' <summary>
        ''' The list that holds this entity, Nothing for an entity built on another's row.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property MyCollection As IBindingList
            Get
                Return _collection
            End Get
        End Property

        ''' <summary>
        ''' True until the entity's row has been stored.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property IsNew As Boolean
            Get
                Return _row Is Nothing OrElse _row.RowState = DataRowState.Added OrElse _row.RowState = DataRowState.Detached
            End Get
        End Property

        ''' <summary>
        ''' True while the entity holds values not yet stored (also during an edit).
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property HasChanges As Boolean
            Get
                If _row Is Nothing Then Return _pending IsNot Nothing
                If _row.RowState = DataRowState.Detached Then Return False
                Return _row.RowState <> DataRowState.Unchanged OrElse _row.HasVersion(DataRowVersion.Proposed)
            End Get
        End Property

        ''' <summary>
        ''' When False, changed values raise no PropertyChanged.
        ''' </summary>
        <Browsable(False)>
        Public Property RaiseChangeEvents As Boolean = True

        ''' <summary>
        ''' The value under the name, converted to TValue; defaultValue when there is none.
        ''' </summary>
        Public Function GetRowValue(Of TValue)(name As String, Optional defaultValue As TValue = Nothing) As TValue
            Dim value As Object = ReadValue(name)
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return defaultValue
            Return CType(ValueConverter.ChangeType(value, GetType(TValue)), TValue)
        End Function

        Public Function GetRowValue(name As String, defaultValue As Object) As Object
            Dim value As Object = ReadValue(name)
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return defaultValue
            Return value
        End Function

        ''' <summary>
        ''' Stores the value under the name. A changed value drops the related object cached under
        ''' relObjKey and raises PropertyChanged.
        ''' </summary>
        Public Sub SetRowValue(Of TValue)(name As String, value As TValue, Optional relObjKey As String = Nothing)
            If _row Is Nothing Then
                If _pending Is Nothing Then _pending = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                If _pending.ContainsKey(name) AndAlso Object.Equals(_pending(name), value) Then Return
                _pending(name) = value
            Else
                Dim col As DataColumn = GetColumn(name)
                Dim newValue As Object = If(value Is Nothing, DBNull.Value, ValueConverter.ChangeType(value, col.DataType))
                If Object.Equals(ReadValue(name), newValue) Then Return
                _row(col) = newValue
            End If
            If relObjKey IsNot Nothing Then RemoveRelObject(relObjKey)
            OnPropertyChanged(name)
        End Sub

        Private Function ReadValue(name As String) As Object
            If _row Is Nothing Then
                Dim value As Object = Nothing
                If _pending IsNot Nothing Then _pending.TryGetValue(name, value)
                Return value
            End If
            Dim col As DataColumn = GetColumn(name)
            Select Case _row.RowState
                Case DataRowState.Deleted
                    Return _row(col, DataRowVersion.Original)
                Case DataRowState.Detached
                    If Not _row.HasVersion(DataRowVersion.Proposed) Then Return Nothing
                    Return _row(col, DataRowVersion.Proposed)
                Case Else
                    Return _row(col)
            End Select
        End Function

        Private Function GetColumn(name As String) As DataColumn
            Dim col As DataColumn = _row.Table.Columns(name)
            If col Is Nothing Then Throw New ArgumentException(String.Format("Die Spalte ""{0}"" fehlt in der Tabelle ""{1}"".", name, _row.Table.TableName), NameOf(name))
            Return col
        End Function

        ''' <summary>
        ''' Gives the entity its row (in a list's table) and copies the values set so far into it.
        ''' </summary>
        Friend Sub Attach(row As DataRow, collection As IBindingList)
            Dim oldRow As DataRow = _row
            _row = row
            _collection = collection
            If oldRow IsNot Nothing AndAlso oldRow IsNot row Then
                For Each col As DataColumn In row.Table.Columns
                    If Array.IndexOf(row.Table.PrimaryKey, col) < 0 AndAlso oldRow.Table.Columns.Contains(col.ColumnName) AndAlso oldRow.RowState <> DataRowState.Deleted Then
                        row(col) = ValueConverter.ChangeType(oldRow(col.ColumnName), col.DataType)
                    End If
                Next
            End If
            If _pending IsNot Nothing Then
                For Each pair In _pending
                    Dim col As DataColumn = GetColumn(pair.Key)
                    row(col) = If(pair.Value Is Nothing, DBNull.Value, ValueConverter.ChangeType(pair.Value, col.DataType))
                Next
                _pending = Nothing
            End If
        End Sub

#End Region

#Region "Related objects"

        Public Function GetRelObject(Of TObj)(key As String) As TObj
            Dim value As Object = Nothing
            If _relObjects.TryGetValue(key, value) Then Return CType(value, TObj)
            Return Nothing
        End Function

        Public Sub SetRelObject(key As String, obj As Object)
            _relObjects(key) = obj
        End Sub

        Public Sub RemoveRelObject(key As String, Optional disposeObject As Boolean = False)
            Dim value As Object = Nothing
            If Not _relObjects.TryGetValue(key, value) Then Return
            _relObjects.Remove(key)
            If disposeObject AndAlso TypeOf value Is IDisposable Then DirectCast(value, IDisposable).Dispose()
        End Sub

#End Region

#Region "Editing and saving"

        Protected Overridable Sub OnPropertyChanged(propertyName As String)
            If RaiseChangeEvents Then RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        Public Overridable Sub BeginEdit() Implements IEditableObject.BeginEdit
            If _row IsNot Nothing AndAlso _row.RowState <> DataRowState.Deleted AndAlso _row.RowState <> DataRowState.Detached Then _row.BeginEdit()
        End Sub

        Public Overridable Sub EndEdit() Implements IEditableObject.EndEdit
            If _row IsNot Nothing AndAlso _row.RowState <> DataRowState.Deleted AndAlso _row.RowState <> DataRowState.Detached Then _row.EndEdit()
        End Sub

        Public Overridable Sub CancelEdit() Implements IEditableObject.CancelEdit
            If _row IsNot Nothing AndAlso _row.RowState <> DataRowState.Deleted AndAlso _row.RowState <> DataRowState.Detached Then _row.CancelEdit()
        End Sub

        ''' <summary>
        ''' Undoes every unsaved change: a new entity leaves its list, a changed one gets its stored
        ''' values back.
        ''' </summary>
        Public Sub Cancel()
            ClearErrors()
            If _row Is Nothing Then
                _pending = Nothing
            ElseIf _row.RowState = DataRowState.Added Then
                If TypeOf _collection Is IEntityList Then DirectCast(_collection, IEntityList).RemoveEntity(Me) Else _row.RejectChanges()
            ElseIf _row.RowState = DataRowState.Modified Then
                _row.RejectChanges()
            End If
            OnPropertyChanged("")
        End Sub

        ''' <summary>
        ''' Saves this entity alone (see DataTableObject.Save).
        ''' </summary>
        Public Function Save(enableRefCollectionUpdater As Boolean) As Boolean
            If _row Is Nothing OrElse _row.RowState = DataRowState.Detached Then Return False
            If TypeOf _collection Is IEntityList Then Return DirectCast(_collection, IEntityList).SaveEntity(Me)
            If _row.RowState = DataRowState.Unchanged Then Return True
            Dim meta = CType(Attribute.GetCustomAttribute(Me.GetType(), GetType(EntityClassMetadataAttribute)), EntityClassMetadataAttribute)
            Return DirectCast(_row.Table.DataSet, BaseDataSet).SaveEntities(New DataRowObject() {Me}, If(meta Is Nothing, ConflictOption.OverwriteChanges, meta.ConflictOption))
        End Function

        ''' <summary>
        ''' Removes the entity from its list; the row is deleted in the database by the next save.
        ''' </summary>
        Public Function Delete() As Boolean
            If TypeOf _collection Is IEntityList Then Return DirectCast(_collection, IEntityList).RemoveEntity(Me)
            If _row Is Nothing OrElse _row.RowState = DataRowState.Deleted OrElse _row.RowState = DataRowState.Detached Then Return False
            _row.Delete()
            Return True
        End Function

        ''' <summary>
        ''' Checks the entity before it is stored and sets its errors.
        ''' </summary>
        Protected Overridable Function Validating() As Boolean
            Return Not HasErrors
        End Function

        ''' <summary>
        ''' Saves what depends on this entity, after its row was stored.
        ''' </summary>
        Protected Overridable Function SaveReferenceData() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Deletes what depends on this entity, before its deletion is stored.
        ''' </summary>
        Protected Overridable Function DeleteReferenceData() As Boolean
            Return True
        End Function

        Friend Function RunValidating() As Boolean
            Return Validating()
        End Function

        Friend Function RunSaveReferenceData() As Boolean
            Return SaveReferenceData()
        End Function

        Friend Function RunDeleteReferenceData() As Boolean
            Return DeleteReferenceData()
        End Function

#End Region

#Region "Errors"

        <Browsable(False)>
        Public ReadOnly Property HasErrors As Boolean
            Get
                Return _rowError.Length > 0 OrElse _columnErrors.Count > 0
            End Get
        End Property

        ''' <summary>
        ''' The row error, else the column errors one per line; "" without errors.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property [Error] As String Implements IDataErrorInfo.Error
            Get
                If _rowError.Length > 0 Then Return _rowError
                Return String.Join(Environment.NewLine, _columnErrors.Values)
            End Get
        End Property

        Public Function ClearErrors() As Boolean
            _rowError = ""
            _columnErrors.Clear()
            Return True
        End Function

        Public Sub SetError(message As String)
            _rowError = If(message, "")
        End Sub

        Public Sub SetColumnError(message As String, columnName As String)
            If String.IsNullOrEmpty(message) Then
                _columnErrors.Remove(columnName)
            Else
                _columnErrors(columnName) = message
            End If
        End Sub

        Private ReadOnly Property IDataErrorInfo_Item(columnName As String) As String Implements IDataErrorInfo.Item
            Get
                Dim message As String = Nothing
                _columnErrors.TryGetValue(columnName, message)
                Return If(message, "")
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' An entity that belongs to a manager (the product's application object or a parent entity).
    ''' </summary>
    Public MustInherit Class DataRowObject(Of TManager)
        Inherits DataRowObject

        Private _manager As TManager

        Protected Sub New()
        End Sub

        ''' <summary>
        ''' An entity on an existing row, for example a second view of another entity's row.
        ''' </summary>
        Protected Sub New(dataRow As DataRow, manager As TManager)
            MyBase.New(dataRow)
            _manager = manager
        End Sub

        <Browsable(False)>
        Public ReadOnly Property Manager As TManager
            Get
                Return _manager
            End Get
        End Property

        Protected Overridable Sub SetManager(value As TManager)
            _manager = value
        End Sub

        Friend Sub AttachManager(value As TManager)
            SetManager(value)
        End Sub

    End Class

    ''' <summary>
    ''' What an entity asks of the list that holds it.
    ''' </summary>
    Friend Interface IEntityList
        Function SaveEntity(item As DataRowObject) As Boolean
        Function RemoveEntity(item As DataRowObject) As Boolean
    End Interface

End Namespace
