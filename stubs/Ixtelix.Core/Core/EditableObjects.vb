' Stand-in for the maker's Ixtelix.Core.EditableObjects(Of T): a bindable list of EditableObject items.
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace Ixtelix.Core

    ''' <summary>
    ''' A BindingList, so a value changed through an item's SetData is reported as ListChanged
    ''' ItemChanged with the property's descriptor, and XmlSerializer writes the items only.
    ''' </summary>
    <Serializable()>
    Public Class EditableObjects(Of T As EditableObject)
        Inherits BindingList(Of T)

        ''' <summary>
        ''' Adds the items in their order.
        ''' </summary>
        Public Sub AddRange(items As IEnumerable(Of T))
            For Each item As T In items
                Add(item)
            Next
        End Sub

    End Class

End Namespace
