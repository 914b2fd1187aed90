' Stand-in for the maker's Ixtelix.Data.DataTableObject.Sort: the sort order of a list, set at run time.
Namespace Ixtelix.Data

    Partial Public MustInherit Class DataTableObject(Of T As {DataRowObject, New})

        ''' <summary>
        ''' The sort text (property names, each optionally followed by ASC or DESC); setting it
        ''' rebuilds the items in that order. Empty gives the entity's DefaultSort.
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

    End Class

End Namespace
