' Stand-in for the maker's Ixtelix.Data.DataTableObject: adding several entities at once.
Namespace Ixtelix.Data

    Partial Public MustInherit Class DataTableObject(Of T As {DataRowObject, New})

        ''' <summary>
        ''' Adds the entities one after another, as Add does.
        ''' </summary>
        Public Sub AddRange(items As IEnumerable(Of T))
            For Each item As T In items.ToList()
                Add(item)
            Next
        End Sub

    End Class

End Namespace
