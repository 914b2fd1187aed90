' Stand-in for the maker's Ixtelix.Data.DataTableObject: searching by a property, as BindingSource.Find asks of its list.
Imports System.ComponentModel

Namespace Ixtelix.Data

    Partial Public MustInherit Class DataTableObject(Of T As {DataRowObject, New})

        Protected Overrides ReadOnly Property SupportsSearchingCore As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' The index of the first entity whose property holds the key, else -1.
        ''' </summary>
        Protected Overrides Function FindCore(prop As PropertyDescriptor, key As Object) As Integer
            For index As Integer = 0 To Count - 1
                If Object.Equals(prop.GetValue(Items(index)), key) Then Return index
            Next
            Return -1
        End Function

    End Class

End Namespace
