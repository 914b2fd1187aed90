' Stand-in of the Fibu system's interface: the helpers of its pre-interface library.
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input

Namespace Ixtelix.ThirdParty.PreInterface

    ''' <summary>Turns one item into another; the converter type argument of BasicUtility.ConvertAll.</summary>
    Public Interface IConverter(Of TIn, TOut)
        Function Convert(item As TIn) As TOut
    End Interface

    Public NotInheritable Class BasicUtility
        Private Sub New()
        End Sub

        ''' <summary>Shows the wait cursor over every WPF window until DeactivateWaitCursor.</summary>
        Public Shared Sub ActivateWaitCursor()
            Mouse.OverrideCursor = Cursors.Wait
        End Sub

        Public Shared Sub DeactivateWaitCursor()
            Mouse.OverrideCursor = Nothing
        End Sub

        ''' <summary>String.Format, where the two characters \n in the format stand for a line break.</summary>
        Public Shared Function FormatString(format As String, ParamArray args As Object()) As String
            Return String.Format(format.Replace("\n", Environment.NewLine), args)
        End Function

        ''' <summary>Converts each item with one new TConv; Nothing gives an empty list.</summary>
        Public Shared Function ConvertAll(Of TIn, TOut, TConv As {IConverter(Of TIn, TOut), New})(items As IEnumerable(Of TIn)) As IEnumerable(Of TOut)
            Dim converter As New TConv()
            If items Is Nothing Then Return New List(Of TOut)
            Return items.Select(Function(item) converter.Convert(item)).ToList()
        End Function

        ''' <summary>A read-only text column bound to the path; dates show as short dates.</summary>
        Public Shared Function CreateDateGridColumn(header As String, bindingPath As String) As DataGridColumn
            Return New DataGridTextColumn With {
                .Header = header,
                .IsReadOnly = True,
                .Binding = New Binding(bindingPath) With {.StringFormat = "d"}}
        End Function
    End Class

End Namespace
