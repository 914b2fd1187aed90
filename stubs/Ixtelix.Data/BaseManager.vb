' Stand-in for the maker's Ixtelix.Data.BaseManager: the application object over a data set, with its cached lists.
Imports System.ComponentModel

Namespace Ixtelix.Data

    ''' <summary>
    ''' Holds the data set and the lists created for it (by key). The data set's property changes
    ''' are passed on as the manager's own; when the data set drops its data, the cached lists
    ''' are dropped too, so they are read again for the new branch, client or year.
    ''' </summary>
    Public MustInherit Class BaseManager(Of TDataSet As BaseDataSet)
        Implements INotifyPropertyChanged, IDisposable

        Private ReadOnly _ds As TDataSet
        Private ReadOnly _collections As New Dictionary(Of String, Object)

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Init runs at the end of the constructor.
        ''' </summary>
        Protected Sub New(ds As TDataSet)
            _ds = ds
            AddHandler _ds.PropertyChanged, AddressOf DataSet_PropertyChanged
            AddHandler _ds.DataSetDestroyed, AddressOf DataSet_Destroyed
            Init()
        End Sub

        <Browsable(False)>
        Public ReadOnly Property DS As TDataSet
            Get
                Return _ds
            End Get
        End Property

        Public ReadOnly Property ConnectionString As String
            Get
                Return _ds.ConnectionString
            End Get
        End Property

        Public ReadOnly Property ProviderName As String
            Get
                Return _ds.ProviderName
            End Get
        End Property

        Protected Overridable Sub Init()
        End Sub

        Protected Function GetCollection(key As String) As Object
            Dim value As Object = Nothing
            _collections.TryGetValue(key, value)
            Return value
        End Function

        Protected Sub SetCollection(key As String, collection As Object)
            _collections(key) = collection
        End Sub

        ''' <summary>
        ''' Forgets the cached lists; disposing also disposes them.
        ''' </summary>
        Protected Sub ResetCollections(disposing As Boolean)
            Dim lists = _collections.Values.ToList()
            _collections.Clear()
            If disposing Then
                For Each list In lists.OfType(Of IDisposable)()
                    list.Dispose()
                Next
            End If
        End Sub

        Protected Overridable Sub OnPropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        Private Sub DataSet_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
            OnPropertyChanged(e.PropertyName)
        End Sub

        Private Sub DataSet_Destroyed(sender As Object, e As EventArgs)
            ResetCollections(False)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            RemoveHandler _ds.PropertyChanged, AddressOf DataSet_PropertyChanged
            RemoveHandler _ds.DataSetDestroyed, AddressOf DataSet_Destroyed
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(disposing As Boolean)
            If disposing Then ResetCollections(True)
        End Sub

    End Class

End Namespace
