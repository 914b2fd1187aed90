' Picks the window icon: it reads the program directory from a machine registry value and returns
' Icons.Kore when a marker text file exists there, otherwise the other icon.
Imports Microsoft.Win32

Module HelpFunc

    Public Function GetWindowIcon() As System.Drawing.Icon

        Dim KoreIconPath, Prgdir As String

        Prgdir = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\IXTELIX\Obolus\Projekt", "Prgdir", "")

        KoreIconPath = Prgdir & "\" & "obosgstartlic.txt"

        If System.IO.File.Exists(KoreIconPath) Then
            GetWindowIcon = Icons.Kore
        Else
            GetWindowIcon = Icons.IXTELIX_Obolus_32x32
        End If
        Return GetWindowIcon

    End Function

End Module
