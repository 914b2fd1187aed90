' Stand-in for the maker's Ixtelix.Data.Encryption: entities and lists of encrypted tables; the stand-in stores their values as given.
Namespace Ixtelix.Data.Encryption

    Public MustInherit Class DataRowObjectEncryption
        Inherits DataRowObject
    End Class

    Public MustInherit Class DataTableObjectEncryption(Of T As {DataRowObjectEncryption, New})
        Inherits DataTableObject(Of T)

        Protected Sub New(dbArgs As Object(), filterExpression As String, sort As String, noLoadData As Boolean, failSilently As Boolean)
            MyBase.New(dbArgs, filterExpression, sort, noLoadData, failSilently)
        End Sub

        Protected Sub New(getList As Func(Of IEnumerable(Of T)), sort As String, sourceList As DataTableObject(Of T))
            MyBase.New(getList, sort, sourceList)
        End Sub

        Protected Sub New(filteredList As IEnumerable(Of T), sort As String, sourceList As DataTableObject(Of T))
            MyBase.New(filteredList, sort, sourceList)
        End Sub

        <Obsolete("Use a constructor with sourceList.")>
        Protected Sub New(list As IEnumerable(Of T), sort As String)
            MyBase.New(list, sort)
        End Sub
    End Class

End Namespace
