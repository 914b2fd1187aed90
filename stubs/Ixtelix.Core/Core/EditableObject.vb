' Stand-in for the maker's Ixtelix.Core.EditableObject: an item whose values are kept under string keys, with edit snapshots, change notification and column errors.
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace Ixtelix.Core

    ''' <summary>
    ''' Base of the catalogue and view-model items. Properties keep their values through GetData and
    ''' SetData; the public surface holds no writable property, so XmlSerializer sees only the
    ''' subclass's own properties.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class EditableObject
        Implements IEditableObject, INotifyPropertyChanged, IDataErrorInfo

        Private _data As New Dictionary(Of String, Object)
        Private _backup As Dictionary(Of String, Object)
        Private _columnErrors As New Dictionary(Of String, String)

        <NonSerialized()>
        Private _propertyChanged As PropertyChangedEventHandler

        ''' <summary>
        ''' Raised with the key of a value that SetData changed, so that a BindingList of these items
        ''' reports ItemChanged with the property's descriptor.
        ''' </summary>
        Public Custom Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
            AddHandler(value As PropertyChangedEventHandler)
                _propertyChanged = CType([Delegate].Combine(_propertyChanged, value), PropertyChangedEventHandler)
            End AddHandler
            RemoveHandler(value As PropertyChangedEventHandler)
                _propertyChanged = CType([Delegate].Remove(_propertyChanged, value), PropertyChangedEventHandler)
            End RemoveHandler
            RaiseEvent(sender As Object, e As PropertyChangedEventArgs)
                If _propertyChanged IsNot Nothing Then _propertyChanged.Invoke(sender, e)
            End RaiseEvent
        End Event

#Region "Data"

        ''' <summary>
        ''' Returns the value stored under the key, or the type's default when none was stored.
        ''' </summary>
        Protected Function GetData(Of T)(key As String) As T
            Dim value As Object = Nothing
            If _data.TryGetValue(key, value) AndAlso value IsNot Nothing Then Return CType(value, T)
            Return Nothing
        End Function

        ''' <summary>
        ''' Stores the value under the key. A changed value drops the column errors of the last
        ''' validation and raises PropertyChanged with the key as property name.
        ''' </summary>
        Protected Sub SetData(Of T)(key As String, value As T)
            Dim old As Object = Nothing
            If _data.TryGetValue(key, old) AndAlso Object.Equals(old, value) Then Exit Sub
            _data(key) = value
            _columnErrors.Clear()
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(key))
        End Sub

        ''' <summary>
        ''' The item's rules: sets column errors through SetColumnError and returns whether the item
        ''' is valid.
        ''' </summary>
        Protected MustOverride Function Validating() As Boolean

#End Region

#Region "Errors"

        ''' <summary>
        ''' Keeps an error text for the column, shown by bound grids through IDataErrorInfo; an
        ''' empty text clears the column's error.
        ''' </summary>
        Protected Sub SetColumnError(errorText As String, columnName As String)
            If String.IsNullOrEmpty(errorText) Then
                _columnErrors.Remove(columnName)
            Else
                _columnErrors(columnName) = errorText
            End If
        End Sub

        ''' <summary>
        ''' All column errors, one a line, or an empty string.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property [Error] As String Implements IDataErrorInfo.Error
            Get
                Return String.Join(Environment.NewLine, _columnErrors.Values)
            End Get
        End Property

        Private ReadOnly Property ColumnError(columnName As String) As String Implements IDataErrorInfo.Item
            Get
                Dim text As String = Nothing
                If _columnErrors.TryGetValue(columnName, text) Then Return text
                Return String.Empty
            End Get
        End Property

#End Region

#Region "IEditableObject"

        ''' <summary>
        ''' Takes a snapshot of the values; a second call before EndEdit or CancelEdit keeps the first.
        ''' </summary>
        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            If _backup Is Nothing Then _backup = New Dictionary(Of String, Object)(_data)
        End Sub

        ''' <summary>
        ''' Restores the values of the snapshot taken by BeginEdit and raises PropertyChanged for
        ''' each value that goes back.
        ''' </summary>
        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            If _backup Is Nothing Then Exit Sub
            Dim edited As Dictionary(Of String, Object) = _data
            _data = _backup
            _backup = Nothing
            _columnErrors.Clear()
            For Each key As String In edited.Keys
                If Not Object.Equals(edited(key), GetData(Of Object)(key)) Then
                    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(key))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Accepts the current values and drops the snapshot.
        ''' </summary>
        Public Sub EndEdit() Implements IEditableObject.EndEdit
            _backup = Nothing
        End Sub

#End Region

    End Class

End Namespace
