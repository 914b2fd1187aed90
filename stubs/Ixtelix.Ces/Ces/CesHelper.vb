' Stand-in for the maker's Ixtelix.Ces library: no demo profile is ever made, since the licence stand-in opens no demo.
Namespace Ixtelix.Ces.Api

    Public NotInheritable Class CesHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Makes no demo profile and reports True (nothing is missing for a demo), so a caller that
        ''' falls back to Demo on False keeps the licence refusal.
        ''' </summary>
        Public Shared Function CreateDemoProfileWhenMissing(ByVal product As Products) As Boolean
            Return True
        End Function

    End Class

End Namespace
