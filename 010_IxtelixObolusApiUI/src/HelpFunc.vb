' Picks the window icon: Kore if obosgstartlic.txt exists in the program directory read from the
' registry, otherwise the Obolus icon. The private constructor prevents instances.
Imports Ixtelix.SEP.UI
Imports System.IO
Imports System.Resources
Imports Ixtelix.Data

Friend NotInheritable Class HelpFunc

    Private Sub New()
    End Sub

    Public Shared Function GetWindowIcon() As Icon
        If File.Exists(CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\IXTELIX\Obolus\Projekt", "Prgdir", "")) & "\obosgstartlic.txt") Then
            Return My.Resources.Icons.Kore
        Else
            Return My.Resources.Icons.IXTELIX_Obolus_32x32
        End If
    End Function

End Class
