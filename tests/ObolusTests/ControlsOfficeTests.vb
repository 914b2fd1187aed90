Imports System.Windows.Forms
Imports Ixtelix.Obolus.Controls.Office
Imports Microsoft.Win32

Public Class ControlsOfficeTests

    ''' <summary>
    ''' The test points the report folder at a temporary directory through this machine-wide value,
    ''' which needs write access to HKEY_LOCAL_MACHINE, and puts the old value back afterwards.
    ''' </summary>
    Private Const ExcelInterfaceKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\IXTELIX\ExcelInterface"

    <Fact>
    Public Sub CatalogueIsRebuiltFromTemplatesSavedAndReadBack()
        Dim folder = Path.Combine(Path.GetTempPath(), "obolus-reports-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' Five empty files: templates with the extensions .xls, .xltx, .xlsm and .xltm, and a text
        ' file the catalogue must leave out.
        For Each name In {"Ventas.xlsm", "Budget.xltx", "Vorlage.xltm", "Alt.xls", "Notiz.txt"}
            File.WriteAllText(Path.Combine(folder, name), "")
        Next
        Dim previous = Registry.GetValue(ExcelInterfaceKey, "ReportsPath", Nothing)
        Registry.SetValue(ExcelInterfaceKey, "ReportsPath", folder)
        Try
            Dim reports As New ExcelReports
            reports.Open()
            ' Entries come sorted by file name; the display name is the name without its
            ' extension, and of these four only the .xltx template is typed DotNet.
            Assert.Equal({"Alt.xls", "Budget.xltx", "Ventas.xlsm", "Vorlage.xltm"}, reports.Select(Function(r) r.FileName))
            Assert.Equal({"Alt", "Budget", "Ventas", "Vorlage"}, reports.Select(Function(r) r.DisplayName))
            Assert.Equal({"Vba", "DotNet", "Vba", "Vba"}, reports.Select(Function(r) r.FileType))
            Assert.All(reports, Sub(r) Assert.Equal(folder, r.FilePath))

            ' Index 2 is Ventas.xlsm in that order; Save writes the catalogue and a fresh
            ' ExcelReports reads the new name back.
            reports(2).DisplayName = "Verkäufe"
            reports.Save()
            Dim readBack As New ExcelReports
            readBack.Open()
            Assert.Equal({"Alt", "Budget", "Verkäufe", "Vorlage"}, readBack.Select(Function(r) r.DisplayName))

            ' A catalogue without entries is rebuilt from the folder by the same Open.
            File.WriteAllText(Path.Combine(folder, "Reports.xml"), "<?xml version=""1.0""?><ArrayOfExcelReport />")
            readBack.Open()
            Assert.Equal(4, readBack.Count)
        Finally
            ' With no earlier value the value is deleted rather than left pointing at the removed
            ' folder.
            If previous Is Nothing Then
                Using key = Registry.LocalMachine.OpenSubKey("SOFTWARE\IXTELIX\ExcelInterface", True)
                    key.DeleteValue("ReportsPath", False)
                End Using
            Else
                Registry.SetValue(ExcelInterfaceKey, "ReportsPath", previous)
            End If
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub CopyDialogRejectsUnchangedNamesAndAddsTheExtension()
        ' Each attempt fills in the names and clicks Save; both names must differ from the old ones, ignoring case.
        Dim attempts = New Queue(Of String())({
            New String() {"Budget", "Budget.xltx"},
            New String() {"Budget Kopie", "BUDGET.XLTX"},
            New String() {"Budget Kopie", "budget"},
            New String() {"Budget Kopie", "Budget2"}})
        Dim rejected = 0
        Using dialog As New CopyReport With {.DisplayName = "Budget", .FileName = "Budget.xltx"}
            Dim ticks = 0
            Dim waitingForMessage = False
            Dim timer As New Timer With {.Interval = 100}
            ' Runs on the UI thread inside ShowDialog's loop: one tick fills in the next names and
            ' queues a Save click, the following ticks wait for the rejection message and close
            ' it; after 200 ticks the dialog is closed so a stuck test ends.
            AddHandler timer.Tick,
                Sub()
                    ticks += 1
                    If ticks > 200 Then dialog.Close() : Return
                    If waitingForMessage Then
                        Dim messages = Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot dialog).ToList()
                        If messages.Count = 0 Then Return
                        rejected += 1
                        messages.ForEach(Sub(f) f.Close())
                        waitingForMessage = False
                    ElseIf attempts.Count > 0 Then
                        Dim names = attempts.Dequeue()
                        dialog.DisplayName = names(0)
                        dialog.FileName = names(1)
                        ' The last attempt is expected to succeed and close the dialog, so no
                        ' message is awaited for it.
                        waitingForMessage = attempts.Count > 0
                        ' The click runs after the tick has returned, outside the timer handler.
                        dialog.BeginInvoke(New MethodInvoker(Sub() CType(dialog.Controls("cmdSave"), Button).PerformClick()))
                    End If
                End Sub
            ' Started once the dialog is shown, so no attempt is made before it is on screen.
            AddHandler dialog.Shown, Sub() timer.Start()
            Dim result = dialog.ShowDialog()
            timer.Dispose()

            ' Attempts one to three are rejected: the names are unchanged; the file name differs
            ' only in case; budget becomes budget.xltx, equal ignoring case. Budget2 becomes
            ' Budget2.xltx and is accepted.
            Assert.Equal(3, rejected)
            Assert.Equal(DialogResult.OK, result)
            Assert.Equal("Budget Kopie", dialog.DisplayName)
            Assert.Equal("Budget2.xltx", dialog.FileName)
        End Using
    End Sub

End Class
