Imports System.Windows.Forms
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.XmlImport

<Collection("WinForms")>
Public Class XmlImportTests

    Private Shared ReadOnly SampleFolder As String = TestDatabase.RepositoryPath("001_IxtelixObolusXmlImport", "sample")

    ''' <summary>
    ''' Starts the import as the host does and plays the user: fills the dialog, clicks the button
    ''' (when given) and closes every message box, whose titles are collected.
    ''' </summary>
    Private Shared Function RunDialog(manager As XmlImportFormManager, accounts As Boolean, fill As Action(Of Form), click As String, messages As List(Of String)) As Boolean
        ' Set on the first tick that sees an import dialog, so each call fills one dialog only
        ' once; later ticks only decide when to close it.
        Dim filled = False
        ' Counts ticks of 100 ms, so after 300 ticks (about 30 seconds) a filled dialog is closed
        ' anyway and a stuck import cannot hold the test forever.
        Dim ticks = 0
        ' The number of collected messages at the moment of filling; a higher count later means a
        ' message box came up after the click.
        Dim seen = 0
        ' A WinForms timer ticks on the UI thread only while a message loop runs, here the one of
        ' the dialog or message box that the Start call below keeps open.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                ' ToList takes a copy because closing a form removes it from OpenForms while the
                ' loop still runs.
                For Each form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                    If TypeOf form Is FormAccountXmlImport OrElse TypeOf form Is FormBookingXmlImport Then
                        ' Once filled, the dialog closes itself after an import; the user closes it
                        ' when there is nothing to import or a message refused the input.
                        If filled Then
                            ' Without a button the dialog is closed on the next tick after
                            ' filling; with one, it is closed only once a message was seen, e.g.
                            ' seen = 0 and a refusal message makes the count 1.
                            If click Is Nothing OrElse messages.Count > seen OrElse ticks > 300 Then form.Close()
                            Continue For
                        End If
                        filled = True
                        seen = messages.Count
                        fill(form)
                        ' Clicked outside the tick, so that the timer goes on while a message box is open.
                        If click IsNot Nothing Then form.BeginInvoke(New MethodInvoker(Sub() Find(Of Button)(form, click).PerformClick()))
                    Else
                        ' Any other open form is taken for a message box: its title is kept for
                        ' the test and closing it returns control to the dialog.
                        messages.Add(form.Text)
                        form.Close()
                    End If
                Next
            End Sub
        ' Started before the Start call because that call returns only after the dialog is closed,
        ' and the ticks must fill and close it meanwhile.
        timer.Start()
        Try
            ' The return value is the manager's own result for the import, which the tests compare
            ' with what the dialog did.
            Return If(accounts, manager.StartImportAccounts(0), manager.StartImportBookings(0))
        Finally
            ' Disposed even when the import throws, so no tick from this test can close forms of a
            ' later one.
            timer.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Both the cost types box and the cost centres box get the same file, so one file supplies
    ''' every account kind; the messages go into a list nobody reads.
    ''' </summary>
    Private Shared Function ImportAccounts(manager As XmlImportFormManager, file As String, updateNames As Boolean) As Boolean
        Return RunDialog(manager, True,
            Sub(form)
                Find(Of CheckBox)(form, "CkKart").Checked = True
                Find(Of CheckBox)(form, "CkKst").Checked = True
                Find(Of CheckBox)(form, "CkUpdateNames").Checked = updateNames
                Find(Of CheckBox)(form, "CkLogFileAccount").Checked = False
                Find(Of TextBox)(form, "TxtPathImportKart").Text = file
                Find(Of TextBox)(form, "TxtPathImportKst").Text = file
            End Sub, "BtnImportAccount", New List(Of String))
    End Function

    ''' <summary>
    ''' The log checkbox follows whether a log path was given, so passing Nothing runs the import
    ''' without a log file.
    ''' </summary>
    Private Shared Function ImportBookings(manager As XmlImportFormManager, file As String, logFile As String, messages As List(Of String)) As Boolean
        Return RunDialog(manager, False,
            Sub(form)
                Find(Of TextBox)(form, "txtPathImportBooking").Text = file
                Find(Of CheckBox)(form, "CkLogFileBooking").Checked = logFile IsNot Nothing
                If logFile IsNot Nothing Then Find(Of TextBox)(form, "TxtLogFileBooking").Text = logFile
            End Sub, "BtnImportBooking", messages)
    End Function

    <Fact>
    Public Sub AccountImportAddsCostTypesOfAreasCAndDAndCostCentresAndUnits()
        Dim app = TestDatabase.NewYear2024()
        Using manager As New XmlImportFormManager With {.App = app}
            Dim clicks = 0
            ' Counts ImportAccountClick raised by the manager; one button click must give exactly
            ' one event.
            AddHandler manager.ImportAccountClick, Sub(handle) clicks += 1
            Assert.True(ImportAccounts(manager, Path.Combine(SampleFolder, "accounts.xml"), False))
            Assert.Equal(1, clicks)
            ' Seven accounts are read and six taken over; account 1000 is the one left out, as
            ' checked below.
            Assert.Equal("Gelesene Konten: 7", manager.TaskResult.Title)
            Assert.Equal("6 übernommen", manager.TaskResult.SuccessfullyText)
            Assert.Equal("1 nicht übernommen", manager.TaskResult.NotImportedText)
            Assert.True(manager.TaskResult.IsSuccessfully)
        End Using
        ' Read again from the database so the checks see what the import stored, not the objects
        ' held in memory.
        app.Accounts.Requery(True)
        Assert.Null(app.Accounts.ItemById("1000"))
        Dim material = app.Accounts.ItemById("4000")
        Assert.Equal("Materialaufwand", material.Name)
        Assert.Equal("Material Einkauf", material.Description)
        Assert.Equal(AccountSubTypes.ExpenseCostType, material.SubType)
        Assert.Equal(AccountSubTypes.RevenueCostType, app.Accounts.ItemById("3000").SubType)
        Assert.Equal(AccountTypes.CostCenter, app.Accounts.ItemById("100").Type)
        Assert.Equal(AccountTypes.ProfitCenter, app.Accounts.ItemById("900").Type)
    End Sub

    <Fact>
    Public Sub BookingImportWritesBookingsOfKnownCostTypesAndLogsTheOthers()
        Dim app = TestDatabase.NewYear2024()
        ' A unique temp file, so the log read below holds only this run's lines.
        Dim log = Path.Combine(Path.GetTempPath(), "obolus-xml-" & Guid.NewGuid().ToString("N") & ".txt")
        Using manager As New XmlImportFormManager With {.App = app}
            Assert.True(ImportAccounts(manager, Path.Combine(SampleFolder, "accounts.xml"), False))
            Dim messages As New List(Of String)
            Assert.True(ImportBookings(manager, Path.Combine(SampleFolder, "bookings.xml"), log, messages))
            ' Exactly one message box came up during the booking import.
            Assert.Single(messages)
            Assert.Equal("Gelesene Buchungen: 5", manager.TaskResult.Title)
            Assert.Equal("4 übernommen", manager.TaskResult.SuccessfullyText)
            Assert.Equal("1 nicht übernommen", manager.TaskResult.NotImportedText)
        End Using
        ' The booking on account 1000 is not written because that account was never imported, and
        ' the log line names the reason.
        Assert.Contains("| 1000   |             | 1200.50 | Error: IdAccount Not Exist", File.ReadAllText(log))
        app.Bookings.Requery()
        ' Sorted by total, the four bookings stand as 50, 350, 1200.50 and 2000, so index 2 is the
        ' rent and index 3 the credit.
        Dim bookings = app.Bookings.Cast(Of Booking)().OrderBy(Function(b) b.Total).ToList()
        Assert.Equal({50.0, 350.0, 1200.5, 2000.0}, bookings.Select(Function(b) b.Total))
        Dim rent = bookings(2)
        Assert.Equal("6000", rent.CostTypeId)
        Assert.Equal("100", rent.CostCenterId)
        Assert.Equal(BalanceTypes.Debit, rent.BalanceType)
        Assert.Equal(New Date(2024, 3, 1), rent.PeriodDate)
        Assert.Equal("Miete März", rent.Description)
        Assert.Equal(BookingSubTypes.CostCenter, rent.SubType)
        ' The single information takes the creation date of its entry's collective information.
        Assert.Equal(New Date(2024, 4, 3), bookings(0).CreationDate)
        Assert.Equal(BalanceTypes.Credit, bookings(3).BalanceType)
    End Sub

    <Fact>
    Public Sub RepeatedImportsReplaceBookingsAndKeepExistingAccountsUnlessNamesAreUpdated()
        Dim app = TestDatabase.NewYear2024()
        Dim accountsFile = Path.Combine(SampleFolder, "accounts.xml")
        Using manager As New XmlImportFormManager With {.App = app}
            Assert.True(ImportAccounts(manager, accountsFile, False))
            ' The same bookings file is imported twice and the count stays 4 after each run, so a
            ' repeated import replaces bookings instead of adding to them.
            For run = 1 To 2
                Assert.True(ImportBookings(manager, Path.Combine(SampleFolder, "bookings.xml"), Nothing, New List(Of String)))
                app.Bookings.Requery()
                Assert.Equal(4, app.Bookings.Count)
            Next

            ' The name is changed and saved directly so the next import can show whether it
            ' overwrites existing accounts.
            app.Accounts.ItemById("4000").Name = "Material alt"
            app.Accounts.Save(False)
            Assert.True(ImportAccounts(manager, accountsFile, False))
            ' Without updating names every account already exists, so none is taken over and the
            ' edited name stays.
            Assert.Equal("0 übernommen", manager.TaskResult.SuccessfullyText)
            app.Accounts.Requery(True)
            Assert.Equal("Material alt", app.Accounts.ItemById("4000").Name)

            ' With updating names all six are written again, the name returns and the count stays
            ' 6, so no duplicates appear.
            Assert.True(ImportAccounts(manager, accountsFile, True))
            Assert.Equal("6 übernommen", manager.TaskResult.SuccessfullyText)
            app.Accounts.Requery(True)
            Assert.Equal("Materialaufwand", app.Accounts.ItemById("4000").Name)
            Assert.Equal(6, app.Accounts.Count)
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableFilesFailTheImportAndKeepTheBookings()
        Dim app = TestDatabase.NewYear2024()
        Dim broken = Path.Combine(Path.GetTempPath(), "obolus-xml-" & Guid.NewGuid().ToString("N") & ".xml")
        Using manager As New XmlImportFormManager With {.App = app}
            Assert.True(ImportAccounts(manager, Path.Combine(SampleFolder, "accounts.xml"), False))
            Assert.True(ImportBookings(manager, Path.Combine(SampleFolder, "bookings.xml"), Nothing, New List(Of String)))

            ' Fewer than three Transaction elements: the account import throws and must not report success.
            File.WriteAllText(broken, "<AccountExport><Transaction /><Transaction /></AccountExport>")
            Assert.False(ImportAccounts(manager, broken, False))
            Assert.False(manager.TaskResult.IsSuccessfully)

            ' Unclosed elements make the file not well-formed XML, so reading it fails before any
            ' booking is touched.
            File.WriteAllText(broken, "<Export><Entry>")
            Assert.False(ImportBookings(manager, broken, Nothing, New List(Of String)))
            app.Bookings.Requery()
            ' The four bookings of the earlier good import are still there after the failed one.
            Assert.Equal(4, app.Bookings.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MissingFileIsReportedAndClosingWithoutImportReturnsFalse()
        Dim app = TestDatabase.NewYear2024()
        Using manager As New XmlImportFormManager With {.App = app}
            Dim messages As New List(Of String)
            ' The path lies in the sample folder but no file of that name exists there.
            Dim missing = Path.Combine(SampleFolder, "missing.xml")
            ' The dialog stays open after the message; the user then closes it.
            Assert.False(RunDialog(manager, False,
                Sub(form) Find(Of TextBox)(form, "txtPathImportBooking").Text = missing,
                Nothing, messages))
            ' Closing the dialog without an import leaves the result unsuccessful and shows no
            ' message box.
            Assert.False(manager.TaskResult.IsSuccessfully)
            Assert.Empty(messages)

            ' This time the button is clicked; the refusal message raises the message count, so
            ' the tick closes the dialog.
            Assert.False(ImportBookings(manager, missing, Nothing, messages))
            ' One message: the file is refused and no import runs, so no success message follows.
            Assert.Single(messages)
            app.Bookings.Requery()
            ' Neither run wrote a booking.
            Assert.Equal(0, app.Bookings.Count)
        End Using
    End Sub

End Class
