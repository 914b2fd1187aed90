' Stand-in for the maker's Ixtelix.TextTranslation library: there is no label database here, so a label is the caller's default text.
Namespace Ixtelix.TextTranslation

    Public NotInheritable Class GetLabelsMessages

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Product whose labels are asked for.
        ''' </summary>
        Public Shared Property ProductNumber As Integer

        ''' <summary>
        ''' Suffix of the label file of the product.
        ''' </summary>
        Public Shared Property FileNameSuffix As String = ""

        ''' <summary>
        ''' Label number <paramref name="number"/> of group <paramref name="group"/>: without a label
        ''' database this is always <paramref name="defaultText"/>.
        ''' </summary>
        Public Shared Function GetLabel(ByVal group As Integer, ByVal number As Integer, ByVal defaultText As String) As String
            Return defaultText
        End Function

    End Class

End Namespace
