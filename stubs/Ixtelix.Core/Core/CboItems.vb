' Stand-in for the maker's Ixtelix.Core library: combo box entries with a leading "null" entry.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace Ixtelix.Core

    ''' <summary>
    ''' One combo box entry: the text shown (Name) and the value selected (Value).
    ''' </summary>
    Public Class CboItem

        Public Sub New(ByVal value As Object, ByVal name As String)
            Me.Value = value
            Me.Name = name
        End Sub

        Public Property Name As String
        Public Property Value As Object

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

    ''' <summary>
    ''' The entries of a binding source as CboItems, after a first entry that stands for no choice.
    ''' An IComboBoxSource item gives its CboDisplayMember and CboValueMember; any other item is
    ''' both text and value.
    ''' </summary>
    Public Class CboItems
        Inherits List(Of CboItem)

        Public Sub New()
        End Sub

        Public Sub New(ByVal source As BindingSource, ByVal nullValue As Object, ByVal nullText As String)
            Add(New CboItem(nullValue, nullText))
            If source Is Nothing Then Exit Sub
            For Each item As Object In source.List
                Dim cboSource As IComboBoxSource = TryCast(item, IComboBoxSource)
                If cboSource IsNot Nothing Then
                    Add(New CboItem(cboSource.CboValueMember, cboSource.CboDisplayMember))
                ElseIf item IsNot Nothing Then
                    Add(New CboItem(item, item.ToString()))
                End If
            Next
        End Sub

    End Class

End Namespace
