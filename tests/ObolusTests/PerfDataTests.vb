Imports System.Windows.Forms
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.PerfData.UI

''' <summary>
''' The licence stand-in refuses, so PerfData opens no form for editing; behind that gate
''' the forms are created and filled as PerfData does once the licence has answered, and driven
''' as the user would.
''' </summary>
<Collection("WinForms")>
Public Class PerfDataTests

    ''' <summary>Client, year 2024, cost centre 100, cost unit 500, cost type 4000, and the type "Mitarbeiter" (monthly) on 100 and 500.</summary>
    Private Shared Function NewApplication() As Ixtelix.Obolus.Api.Application
        Dim app = TestDatabase.NewYear2024()
        ' Each tuple is (Id, Name, Type); EndEdit commits the new row before the list is saved.
        For Each a In {("100", "Verwaltung", AccountTypes.CostCenter), ("500", "Produkt A", AccountTypes.ProfitCenter), ("4000", "Material", AccountTypes.CostType)}
            Dim account = app.Accounts.AddNew()
            account.Id = a.Item1 : account.Name = a.Item2 : account.Type = a.Item3
            account.EndEdit()
        Next
        Assert.True(app.Accounts.Save(False))
        Dim pfType = app.PFTypes.AddNew()
        pfType.Name = "Mitarbeiter" : pfType.Period = Periodicity.Monthly
        pfType.EndEdit()
        Assert.True(app.PFTypes.Save(False))
        ' Every account offered for assignment is marked and saved, so the monthly type has rows
        ' for entries in the grid tests.
        For Each account As PFTypeAccount In pfType.AllAccountsForAssignment
            account.IsPFTypeAssigned = True
        Next
        Assert.True(app.PFTypes.Save(False))
        Return app
    End Function

    ''' <summary>AccountInformations as PerfData.OpenPerfomanceData fills it once the licence has answered Yes.</summary>
    Private Shared Function NewAccountInformations(app As Ixtelix.Obolus.Api.Application) As AccountInformations
        Dim form As New AccountInformations
        form.App = app
        ' The properties set here put the form in the state that PerformanceDataActivated and
        ' ViewOnly give once the licence has answered, so editing is allowed.
        form.BindingSource = New BindingSource(app.Accounts, "")
        form.PerformanceDataActivated = True
        form.PerformanceData1.BindingSource = New BindingSource(app.PFTypes, Nothing)
        form.ViewOnly = False
        Return form
    End Function

    ''' <summary>
    ''' Runs the action, which opens modal windows, while a timer plays the user: each window that
    ''' appears is handed to play once; a message box is answered Yes, or OK, and counted. After
    ''' ten seconds every window still open is closed.
    ''' </summary>
    Private Shared Function AsUser(action As Action, play As Action(Of Form)) As Integer
        ' Windows already open are excluded, so only windows opened by the action are played or
        ' closed.
        Dim before = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
        Dim seen As New List(Of Form)
        Dim messages = 0
        Dim ticks = 0
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                For Each form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso Not before.Contains(f)).ToList()
                    ' After 100 ticks, about ten seconds at 100 ms, each remaining window is
                    ' closed, and the assertion after the action then fails.
                    If ticks > 100 Then form.Close() : Continue For
                    If seen.Contains(form) Then Continue For
                    seen.Add(form)
                    ' A window whose type comes from the System.Windows.Forms assembly is taken
                    ' for a message box; the application's own forms come from other assemblies.
                    If form.GetType().Assembly Is GetType(Form).Assembly Then
                        messages += 1
                        ' Sorting puts a Yes button first so Yes wins over OK; the & is removed
                        ' because a mnemonic may be part of the button text, and First throws if
                        ' neither button exists.
                        Dim answer = form.Controls.OfType(Of Button)().OrderBy(Function(b) If(b.Text.Replace("&", "") = "Yes", 0, 1)).First(Function(b) b.Text.Replace("&", "") = "Yes" OrElse b.Text = "OK")
                        ' BeginInvoke queues the click, so the tick handler returns and the
                        ' window's modal loop handles it.
                        form.BeginInvoke(New MethodInvoker(Sub() answer.PerformClick()))
                    Else
                        form.BeginInvoke(New MethodInvoker(Sub() play(form)))
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Assert.True(ticks <= 100, "a window stayed open")
        ' The count lets callers assert how many message boxes the action raised.
        Return messages
    End Function

#Region "Jobs"

    <Fact>
    Public Sub RefusedLicenceLeavesPerformanceDataClosed()
        Dim app = NewApplication()
        ' ReadLicense is refused, so PerformanceDataActivated stays False and OpenPerfomanceData
        ' opens no window, as the empty list confirms.
        app.ReadLicense()
        Dim perfData As New PerfData With {.Application = app}
        Assert.False(perfData.PerformanceDataActivated)
        Dim opened As New List(Of String)
        AsUser(Sub() perfData.OpenPerfomanceData(0), Sub(form) opened.Add(form.Text))
        Assert.Empty(opened)
    End Sub

    <Fact>
    Public Sub AccountIsRenamedInTheDetailsPanel()
        Dim app = NewApplication()
        Dim method = app.Methods.AddNew()
        ' Account 500 is given a stored method so the rename can be checked for not losing it.
        method.Id = "M1" : method.Name = "Fläche" : method.Type = MethodTypes.MetWithTimeFrame
        method.Account1 = app.Accounts.ItemById("100")
        Assert.True(app.Methods.Save())
        app.Accounts.ItemById("500").Method = method
        Assert.True(app.Accounts.Save(False))
        Using form = NewAccountInformations(app)
            form.SelectAccountById = "500"
            form.Show()
            Dim data = Find(Of AccountData)(form, "AccountData")
            ' The first click switches to editing and the second saves; WriteValue pushes the text
            ' into the bound account without waiting for focus to leave the box.
            data.cmdEditOrSave.PerformClick()
            Dim name = Find(Of TextBox)(data, "txtName")
            name.Text = "Produkt B"
            name.DataBindings("Text").WriteValue()
            data.cmdEditOrSave.PerformClick()
            form.Close()
            Assert.False(form.Visible)
        End Using
        app.Accounts.Requery()
        Assert.Equal("Produkt B", app.Accounts.ItemById("500").Name)
        ' Edit re-checks the account's method option, which must keep the stored method.
        Assert.Equal("M1", app.Accounts.ItemById("500").MethodId)
    End Sub

    <Fact>
    Public Sub EnteredValueIsSavedWhenTheTabChanges()
        Dim app = NewApplication()
        Using form = NewAccountInformations(app)
            ' Selecting the tab before Show builds the grid; changing the tab afterwards is what
            ' saves the entered value.
            form.TabControl1.SelectTab("tbPerfData")
            form.Show()
            Dim grid = form.PerformanceData1.dgvEntries
            Dim row = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("dgvtxtAccountId").Value) = "500")
            ' Column 3 of row 500 is the value read back below as period 1.
            row.Cells(3).Value = 12.5
            grid.EndEdit()
            form.TabControl1.SelectTab("tbAccountDetails")
        End Using
        Dim pfType = app.PFTypes.FindByName("Mitarbeiter")
        ' Requery reads the entries back from the database, proving the value was saved.
        pfType.PFEntries.Requery()
        Dim entry = pfType.PFEntries.FindByAccountAndPeriod(app.Accounts.ItemById("500"), 1)
        Assert.Equal(12.5, entry.Value)
    End Sub

    <Fact>
    Public Sub TypeIsAddedThroughTheListAndDeleted()
        Dim app = NewApplication()
        Using list As New DataTypesList
            list.BindingSource = New BindingSource(app.PFTypes, Nothing)
            list.Show()
            AsUser(Sub() list.cmdNew.PerformClick(),
                   Sub(dataType)
                       ' The dialog gets the first period, a name and a validation pass so
                       ' bindings take the values, then saves.
                       Find(Of ComboBox)(dataType, "cboPeriod").SelectedIndex = 0
                       Find(Of TextBox)(dataType, "txtName").Text = "Fläche"
                       dataType.ValidateChildren()
                       Find(Of Button)(dataType, "cmdSave").PerformClick()
                   End Sub)
            Assert.Equal("Fläche", list.CurrentType.Name)
            ' Deleting raises exactly one message box, answered Yes.
            Assert.Equal(1, AsUser(Sub() list.cmdDelete.PerformClick(), Nothing))
        End Using
        app.PFTypes.Requery()
        Assert.Equal({"Mitarbeiter"}, app.PFTypes.Cast(Of PFType)().Select(Function(t) t.Name))
    End Sub

    <Fact>
    Public Sub DataTypeFoundByIdGetsItsAccounts()
        Dim app = NewApplication()
        Dim second = app.PFTypes.AddNew()
        second.Name = "Fläche" : second.Period = Periodicity.Year
        second.EndEdit()
        Assert.True(app.PFTypes.Save(False))
        Using dataType As New DataType
            Dim source As New BindingSource(app.PFTypes, Nothing)
            ' Find positions the source on the second type by its id column, so the dialog edits
            ' that type and not the first.
            source.Position = source.Find("id", second.Id)
            dataType.BindingSource = source
            AsUser(Sub() dataType.ShowDialog(),
                   Sub(form)
                       Dim grid = Find(Of DataGridView)(form, "dgvAccounts")
                       ' Cell 0 is the checkbox of row 100, which assigns account 100 to the type.
                       grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("dgvtxtID").Value) = "100").Cells(0).Value = True
                       Find(Of Button)(form, "cmdSave").PerformClick()
                   End Sub)
        End Using
        app.PFTypes.Requery()
        Assert.Equal({"100"}, app.PFTypes.FindByName("Fläche").Accounts.Cast(Of Account)().Select(Function(a) a.Id))
    End Sub

#End Region

#Region "Faults"

    <Fact>
    Public Sub TypeFilterWidensAgain()
        Dim app = NewApplication()
        Using form = NewAccountInformations(app)
            form.Show()
            Dim details = Find(Of AccountDetails)(form, "AccountDetails1")
            Dim shown = Function() details.dgvAccounts.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("dgvtxtID").Value)).ToArray()
            Find(Of CheckBox)(details, "chbxKar").Checked = False
            ' Unchecking chbxKar hides 4000, unchecking chbxKst then hides 100; checking both
            ' again must show all three ids.
            Assert.Equal({"100", "500"}, shown())
            Find(Of CheckBox)(details, "chbxKst").Checked = False
            Assert.Equal({"500"}, shown())
            Find(Of CheckBox)(details, "chbxKar").Checked = True
            Find(Of CheckBox)(details, "chbxKst").Checked = True
            ' Sorted because the grid's order after widening is not asserted.
            Assert.Equal({"100", "4000", "500"}, shown().OrderBy(Function(id) id))
        End Using
    End Sub

    <Fact>
    Public Sub NewAccountLeavesTheSelectedOneAlone()
        Dim app = NewApplication()
        Using form = NewAccountInformations(app)
            form.Show()
            ' DoEvents lets pending load and binding messages run before cmdNew is clicked.
            System.Windows.Forms.Application.DoEvents()
            Dim data = Find(Of AccountData)(form, "AccountData")
            data.cmdNew.PerformClick()
            ' Each tuple is (control name, bound property, value); the property is set by
            ' reflection and WriteValue pushes it into the new account.
            For Each field In {("txtID", "Text", CObj("600")), ("txtName", "Text", CObj("Produkt C")), ("cboType", "SelectedValue", CObj(AccountTypes.ProfitCenter))}
                Dim control = Find(Of Control)(data, field.Item1)
                control.GetType().GetProperty(field.Item2).SetValue(control, field.Item3)
                control.DataBindings(field.Item2).WriteValue()
            Next
            data.cmdEditOrSave.PerformClick()
        End Using
        app.Accounts.Requery()
        Assert.Equal("Produkt C", app.Accounts.ItemById("600").Name)
        ' Account 100 keeps its name, so the new entry was written to a new row.
        Assert.Equal("Verwaltung", app.Accounts.ItemById("100").Name)
    End Sub

    <Fact>
    Public Sub DeleteKeyInViewOnlyModeLeavesTheValue()
        Dim app = NewApplication()
        Dim pfType = app.PFTypes.FindByName("Mitarbeiter")
        ' Column 2 of the first row gets a value and is saved, so exactly one entry exists before
        ' the form opens.
        pfType.DataTableForEntries.Rows(0)(2) = 3.0
        Assert.True(pfType.SaveTableWithEntriesForDataGridView())
        Using form = NewAccountInformations(app)
            form.ViewOnly = True
            form.TabControl1.SelectTab("tbPerfData")
            form.Show()
            Dim grid = form.PerformanceData1.dgvEntries
            grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) Not IsDBNull(r.Cells(3).Value)).Cells(3)
            ' OnKeyDown is protected on the grid, so it is raised by name to send the Delete key.
            Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            form.TabControl1.SelectTab("tbAccountDetails")
        End Using
        pfType.PFEntries.Requery()
        ' One entry is still stored after the tab change, so view-only mode kept the value.
        Assert.Equal(1, pfType.PFEntries.Count)
    End Sub

    <Fact>
    Public Sub TypeWithEntriesIsNotDeleted()
        Dim app = NewApplication()
        Dim pfType = app.PFTypes.FindByName("Mitarbeiter")
        pfType.DataTableForEntries.Rows(0)(2) = 3.0
        Assert.True(pfType.SaveTableWithEntriesForDataGridView())
        Using list As New DataTypesList
            list.BindingSource = New BindingSource(app.PFTypes, Nothing)
            list.Show()
            ' Deleting a type with entries raises two message boxes, both answered, and the type
            ' keeps its entry.
            Assert.Equal(2, AsUser(Sub() list.cmdDelete.PerformClick(), Nothing))
        End Using
        app.PFTypes.Requery()
        Assert.Equal(1, app.PFTypes.FindByName("Mitarbeiter").PFEntries.Count)
    End Sub

#End Region

End Class
