Imports Ixtelix.Obolus.Controls.Office

''' <summary>
''' The catalogue of Excel report templates and its dialogs.
''' </summary>
Module OfficeCommands

    ''' <summary>reports [folder]: points the catalogue at the folder, opens (or rebuilds) it, saves it and lists it.</summary>
    Function Reports(args As String()) As Integer
        If args.Length > 0 Then
            Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\IXTELIX\ExcelInterface", "ReportsPath", Path.GetFullPath(args(0)))
        End If
        Dim catalogue As New ExcelReports
        catalogue.Open()
        catalogue.Save()
        Dim readBack As New ExcelReports
        readBack.Open()
        For Each report In readBack
            Console.WriteLine($"{report.DisplayName}{vbTab}{report.FileName}{vbTab}{report.FileType}{vbTab}{report.FilePath}")
        Next
        Return 0
    End Function

    ''' <summary>addreport: the add-report dialog; prints the file operation chosen.</summary>
    Function AddReport() As Integer
        Console.WriteLine("choice: " & New AddReport().ShowForm())
        Return 0
    End Function

    ''' <summary>copyreport displayName fileName: the copy-report dialog; prints the names given back.</summary>
    Function CopyReport(args As String()) As Integer
        Using dialog As New CopyReport With {.DisplayName = args(0), .FileName = args(1)}
            Dim result = dialog.ShowDialog()
            Console.WriteLine($"{result}: {dialog.DisplayName} / {dialog.FileName}")
        End Using
        Return 0
    End Function

End Module
