Imports System.Windows.Forms
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Api.UI

''' <summary>
''' The Api.UI windows and dialogs on a client with the business year 2024, the cost types
''' 3000 and 4000, the cost centres 9210 and 9220 and the cost unit 9502.
''' </summary>
<Collection("WinForms")>
Public Class ApiUITests

#Region "Data and user"

    Private Shared Function NewYear() As Ixtelix.Obolus.Api.Application
        Return TestDatabase.NewYear2024("3000 CostType", "4000 CostType", "9210 CostCenter", "9220 CostCenter", "9502 ProfitCenter")
    End Function

    ''' <summary>
    ''' Adds one unsaved booking dated 1 March 2024, with the period date equal to the document
    ''' date; callers save afterwards. The booking text joins type, document number and cost type,
    ''' e.g. "Fibu 101 3000", so that grid rows can be identified by it.
    ''' </summary>
    Private Shared Sub AddBooking(app As Ixtelix.Obolus.Api.Application, type As BookingTypes, docNum As Integer, costType As String, center As String, total As Double, balance As BalanceTypes, distributed As Boolean)
        Dim b = app.Bookings.AddNew()
        b.Type = type
        b.DocumentNumber = docNum
        b.DocumentDate = New Date(2024, 3, 1)
        b.PeriodDate = b.DocumentDate
        b.CostType = app.Accounts.ItemById(costType)
        b.CostProfitCenter = app.Accounts.ItemById(center)
        b.Total = total
        b.BalanceType = balance
        b.Distributed = distributed
        b.BookingText = $"{type} {docNum} {costType}"
    End Sub

    ''' <summary>
    ''' Runs open, which shows dialogs, while a timer plays the user: each step waits for a form of
    ''' its type and acts on it once, in order; any other form (a message box) is closed.
    ''' </summary>
    Private Shared Sub Play(open As Action, ParamArray steps As (FormType As Type, Act As Action(Of Form))())
        ' Whatever is still queued when open() returns fails the Assert.Empty below.
        Dim pending As New Queue(Of (FormType As Type, Act As Action(Of Form)))(steps)
        ' Set between picking a step and running it, so that later ticks match neither the same
        ' form nor the next step before the queued step has started.
        Dim busy = False
        Dim ticks = 0
        ' A Windows Forms timer ticks on the UI thread, so it still fires while open() is inside a
        ' modal ShowDialog loop; 300 ticks of 100 ms give roughly 30 seconds before forms are
        ' closed regardless.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                If busy Then Return
                ' Newest forms first, so when two forms of one type are open, such as a document
                ' opened from another document, the step acts on the latest; the list is a copy
                ' because Close changes OpenForms during the loop.
                For Each form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                    ' Only the head of the queue is matched, which keeps the steps in their given
                    ' order.
                    If pending.Count > 0 AndAlso pending.Peek().FormType.IsInstanceOfType(form) Then
                        Dim [step] = pending.Dequeue()
                        busy = True
                        ' Outside the tick, so that the timer goes on while the step opens a dialog.
                        form.BeginInvoke(New MethodInvoker(Sub()
                                                                busy = False
                                                                [step].Act(form)
                                                            End Sub))
                        Return
                    ElseIf form.Modal AndAlso Not steps.Any(Function(s) s.FormType.IsInstanceOfType(form)) OrElse ticks > 300 Then
                        form.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            ' Blocks until the dialogs it opens are closed; the steps run inside that wait.
            open()
        Finally
            ' Disposing stops the timer, even when open() throws.
            timer.Dispose()
        End Try
        Assert.Empty(pending)
    End Sub

    ''' <summary>
    ''' Wraps a step typed to T so that Play can match it by GetType(T); with IsInstanceOfType a
    ''' form derived from T matches too.
    ''' </summary>
    Private Shared Function [Step](Of T As Form)(act As Action(Of T)) As (FormType As Type, Act As Action(Of Form))
        Return (GetType(T), Sub(f) act(CType(f, T)))
    End Function


#End Region

#Region "Bookings"

    <Fact>
    Public Sub BookingsWindowSplitsNarrowsSearchesDeletesAndRaisesTheHostsEvents()
        Dim app = NewYear()
        ' Three undistributed bookings and one distributed credit, so the distributed grid below
        ' holds one row and the undistributed grid the other three, in the order added.
        AddBooking(app, BookingTypes.Fibu, 101, "3000", "9210", 1200, BalanceTypes.Debit, False)
        AddBooking(app, BookingTypes.Accrual, 1, "4000", "9210", 800, BalanceTypes.Debit, False)
        AddBooking(app, BookingTypes.Import, 7, "4000", "9502", 99.9, BalanceTypes.Debit, False)
        AddBooking(app, BookingTypes.Fibu, 102, "3000", "9220", 350, BalanceTypes.Credit, True)
        Assert.True(app.Bookings.Save())
        Dim manager As New BookingsFormManager()
        Dim events As New List(Of String)
        AddHandler manager.JournalizeClick, Sub(h) events.Add("journalize " & h)
        AddHandler manager.FibuClick, Sub(h) events.Add("fibu " & h)
        AddHandler manager.FormClosed, Sub() events.Add("closed")
        Dim api As IBookingsFormManager = manager
        api.App = app
        api.OpenFormBookings(0)
        ' Processes pending messages so the window opened above is in place before it is looked up
        ' in OpenForms.
        System.Windows.Forms.Application.DoEvents()
        Dim window = System.Windows.Forms.Application.OpenForms.OfType(Of FormBookings)().Single()
        Dim buttons = window.CtrlBookings1.CtrlBookingsButtonsTable1
        Dim undistributed = FilterManager.Instance.NonDistributedBookingsDgv
        ' Read again on each call, so it reflects the grid after every filter change.
        Dim texts = Function() undistributed.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CType(r.DataBoundItem, Booking).BookingText).ToList()
        Assert.Equal({"Fibu 101 3000", "Accrual 1 4000", "Import 7 4000"}, texts())
        Assert.Equal(1, FilterManager.Instance.DistributedBookingsDgv.Rows.Count)

        ' Without accruals; then a search for cost type 4000 in the undistributed grid marks the import.
        buttons.chkAbgrenzengen.Checked = False
        Assert.Equal({"Fibu 101 3000", "Import 7 4000"}, texts())
        Find(Of Button)(buttons, "cmdSearch").PerformClick()
        ' The shared FilterManager is pointed at the undistributed grid and the application's
        ' bookings before the selects below run against it.
        FilterManager.Instance.CurrentDgv = undistributed
        FilterManager.Instance.Bookings = app.Bookings
        ' A date is read day first, as the filter checks it, also where the culture reads month first.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' Read day first, 02.03.2024 is 2 March and both visible rows, dated 1 March, are
        ' selected; read month first it would be 3 February, and both rows would lie after it.
        buttons.CtrlFilter1.CurrentFilter.DateTo = "02.03.2024"
        Find(Of Button)(buttons.CtrlFilter1, "cmdSelect").PerformClick()
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Assert.Equal(2, undistributed.SelectedRows.Count)
        ' The date criterion is cleared so that only the cost type decides the next select.
        buttons.CtrlFilter1.CurrentFilter.DateTo = ""
        buttons.CtrlFilter1.CurrentFilter.CostTypeFrom = "4000"
        ' With only a lower cost type of 4000, of the visible Fibu 3000 and Import 4000 rows just
        ' the import is selected; the accrual, also 4000, is still hidden.
        Find(Of Button)(buttons.CtrlFilter1, "cmdSelect").PerformClick()
        Assert.Equal({"Import 7 4000"}, undistributed.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) CType(r.DataBoundItem, Booking).BookingText))

        ' Deletes the selected import booking; the requery at the end shows it gone from storage
        ' too, leaving three bookings.
        Find(Of Button)(buttons, "cmdDelete").PerformClick()
        Assert.Equal({"Fibu 101 3000"}, texts())
        ' the refill after the delete leaves no wait cursor behind
        Assert.False(System.Windows.Forms.Application.UseWaitCursor)
        Find(Of Button)(buttons, "cmdJournalize").PerformClick()
        Find(Of Button)(buttons, "cmdFibu").PerformClick()
        ' Taken before closing, since the window's handle is gone afterwards; both button events
        ' carry this handle as an integer.
        Dim handle = window.Handle.ToInt32()
        api.CloseFormBookings()
        System.Windows.Forms.Application.DoEvents()

        ' The two button events arrive in click order, and closing through the API raises
        ' FormClosed once.
        Assert.Equal({"journalize " & handle, "fibu " & handle, "closed"}, events)
        Assert.Empty(System.Windows.Forms.Application.OpenForms.OfType(Of FormBookings)())
        app.Bookings.Requery()
        Assert.DoesNotContain(app.Bookings, Function(b) b.Type = BookingTypes.Import)
        Assert.Equal(3, app.Bookings.Count)
    End Sub

    <Fact>
    Public Sub BookingDetailsShowTheBooking()
        Dim app = NewYear()
        AddBooking(app, BookingTypes.Import, 7, "4000", "9502", 99.9, BalanceTypes.Credit, False)
        Assert.True(app.Bookings.Save())
        Using details As New FormBookingDetails()
            ' The details control shows the booking its binding source holds; the asserts read the
            ' text boxes and the two enum editors filled from it.
            details.CtrlBookingDetails1.BookingBindingSource.DataSource = app.Bookings(0)
            details.Show()
            Dim ctrl = details.CtrlBookingDetails1
            Assert.Equal("7", ctrl.txtDocNum.Text)
            Assert.Equal("Import 7 4000", ctrl.txtText.Text)
            Assert.Equal(BookingTypes.Import, ctrl.EnumEditor1.EnumValue)
            Assert.Equal(BalanceTypes.Credit, ctrl.EnumEditor2.EnumValue)
        End Using
    End Sub

    <Fact>
    Public Sub CollectiveVoucherTakesBalancedLinesAndOpensADocumentFromTheLastBookings()
        Dim app = NewYear()
        ' Accrual document 1 with a balanced debit and credit line, plus an import booking that
        ' the last-bookings list must leave out.
        AddBooking(app, BookingTypes.Accrual, 1, "4000", "9210", 800, BalanceTypes.Debit, False)
        AddBooking(app, BookingTypes.Accrual, 1, "4000", "9220", 800, BalanceTypes.Credit, False)
        AddBooking(app, BookingTypes.Import, 7, "3000", "9502", 50, BalanceTypes.Debit, False)
        Assert.True(app.Bookings.Save())
        Dim api As IBookingsFormManager = New BookingsFormManager()
        api.App = app
        ' Adds one voucher line through cmdNewLine and fills it: dated 1 May 2024, cost type 3000,
        ' 300 on the given centre and side. Only the document date is set, yet the check at the
        ' end expects the saved lines to carry 1 May as their period date too.
        Dim line = Sub(ctrl As CtrlDocumentCollection, center As String, balance As BalanceTypes)
                       Find(Of Button)(ctrl, "cmdNewLine").PerformClick()
                       Dim b = CType(ctrl.BookingBindingSource.DataSource, Booking)
                       b.DocumentDate = New Date(2024, 5, 1)
                       b.CostType = app.Accounts.ItemById("3000")
                       b.CostProfitCenter = app.Accounts.ItemById(center)
                       b.Total = 300
                       b.BalanceType = balance
                   End Sub
        ' Written by the third step and checked once Play has returned.
        Dim shownNumber = "", shownLines = 0
        Play(Sub() api.OpenDocCol(),
             [Step](Of FormDocumentCollection)(
                Sub(frm)
                    Dim ctrl = frm.CtrlDocumentCollection1
                    ' A new accrual voucher: the number after the highest accrual document.
                    Assert.Equal(BookingTypes.Accrual, ctrl.ComboBox1.SelectedValue)
                    ' Accrual document 1 already exists, so the new voucher gets number 2.
                    Assert.Equal("2", ctrl.txtDocNum.Text)
                    line(ctrl, "9210", BalanceTypes.Debit)
                    line(ctrl, "9220", BalanceTypes.Credit)
                    ' 300 debit and 300 credit balance to zero; replacing the comma keeps the
                    ' check independent of the decimal separator.
                    Assert.Equal("Saldo: 0.00", Find(Of Label)(ctrl, "lblSum").Text.Replace(",", "."))
                    Find(Of Button)(ctrl, "cmdSave").PerformClick()
                    Find(Of Button)(ctrl, "cmdLastBookings").PerformClick()
                End Sub),
             [Step](Of FormLastCreatedBookings)(
                Sub(frm)
                    ' The newest undistributed accruals come first; a double click opens document 1.
                    Dim grid = frm.CtrlLastCreatedBookings1.BookingsDataGridView
                    ' Both lines of the new voucher 2 come before the two lines of document 1, and
                    ' the import booking is absent; row 2 is thus the first line of document 1.
                    Assert.Equal({2, 2, 1, 1}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CType(r.DataBoundItem, Booking).DocumentNumber))
                    grid.Rows(2).Selected = True
                    ' The double click opens document 1 in a further document form, which the
                    ' third step takes.
                    Raise(grid, "OnDoubleClick", EventArgs.Empty)
                    frm.Close()
                End Sub),
             [Step](Of FormDocumentCollection)(
                Sub(frm)
                    shownNumber = frm.CtrlDocumentCollection1.txtDocNum.Text
                    ' Counts the lines the form shows for document 1: its two accrual lines.
                    shownLines = CType(frm.CtrlDocumentCollection1.FilteredDataSource, Bookings).Count
                    frm.Close()
                End Sub))

        Assert.Equal(("1", 2), (shownNumber, shownLines))
        app.Bookings.Requery()
        ' The saved voucher 2 must hold one debit and one credit line, both with period date 1
        ' May, summing to zero.
        Dim voucher = app.Bookings.Where(Function(b) b.Type = BookingTypes.Accrual AndAlso b.DocumentNumber = 2).ToList()
        Assert.Equal({"Credit", "Debit"}, voucher.Select(Function(b) b.BalanceType.ToString()).OrderBy(Function(t) t))
        Assert.All(voucher, Sub(b) Assert.Equal(New Date(2024, 5, 1), b.PeriodDate))
        Assert.Equal(0, voucher(0).GetSumTotal())
    End Sub

#End Region

#Region "Number ranges and cost-centre managers"

    <Fact>
    Public Sub NumberRangeDialogStoresANewStandardRangeThatStartsAtItsFirstNumber()
        Dim app = NewYear()
        Using dialog As New FormNumberRanges()
            dialog.ControlNumberRanges1.DataSource = app.NumberRanges
            dialog.Show()
            dialog.cmdNew.PerformClick()
            ' Typed into the fields of the range shown below the list.
            Dim fields = dialog.ControlNumberRange1
            fields.TextBox1.Text = "Belege"
            ' 5000 and 5999 become NumberFrom and NumberTo; the check at the end expects
            ' NumberToUse to start at 5000 as well.
            fields.TextBox3.Text = "5000"
            fields.TextBox4.Text = "5999"
            fields.CheckBox1.Checked = True
            dialog.cmdSave.PerformClick()
        End Using
        ' Requery reads the ranges back from storage, so the assert sees what cmdSave stored.
        app.NumberRanges.Requery()
        Dim range = Assert.Single(app.NumberRanges)
        Assert.Equal(("Belege", 5000, 5999, 5000, True), (range.Description, range.NumberFrom, range.NumberTo, range.NumberToUse, range.Standard))
    End Sub

    <Fact>
    Public Sub ManagersDialogAssignsAccountsToTheSelectedManager()
        Dim app = NewYear()
        For Each code In {"HM", "AB"}
            Dim m = app.CostCenterManagers.AddNew()
            m.Code = code
            m.Name = "Leiter " & code
        Next
        Assert.True(app.CostCenterManagers.Save())
        Dim ab = app.CostCenterManagers.First(Function(m) m.Code = "AB")
        Using dialog As New FormCostCenterManagers()
            dialog.ControlCostCenterManagers1.DataSource = app.CostCenterManagers
            ' ShowDialog blocks; the steps act on the dialog, then on the accounts form that
            ' cmdCustomers opens, then close the dialog so ShowDialog returns.
            Play(Sub() dialog.ShowDialog(),
                 [Step](Of FormCostCenterManagers)(
                    Sub(frm)
                        ' Moves the list to AB; the accounts form must then show that same
                        ' manager.
                        frm.ControlCostCenterManagers1.Position = app.CostCenterManagers.IndexOf(ab)
                        frm.ControlCostCenterManagers1.cmdCustomers.PerformClick()
                    End Sub),
                 [Step](Of FormCostCenterManagersAndAccounts)(
                    Sub(frm)
                        Dim ctrl = frm.ControlCostCenterManagersAndAccounts1
                        Assert.Same(ab, ctrl.CostCenterManager)
                        ' Cost centres and cost units only.
                        Assert.Equal({"9210", "9220", "9502"}, ctrl.lstAccounts.Items.Cast(Of Account)().Select(Function(a) a.Id))
                        ' Items 0 and 2 are 9210 and 9502, the two accounts the final check
                        ' expects assigned to AB.
                        ctrl.lstAccounts.SetItemChecked(0, True)
                        ctrl.lstAccounts.SetItemChecked(2, True)
                        ctrl.cmdSave.PerformClick()
                        frm.Close()
                    End Sub),
                 [Step](Of FormCostCenterManagers)(Sub(frm) frm.Close()))
        End Using
        app.Accounts.Requery()
        ' After the requery only the two ticked accounts carry AB's key; 9220 does not.
        Assert.Equal({"9210", "9502"}, app.Accounts.Where(Function(a) a.CostCenterManagerKey = ab.Key).Select(Function(a) a.Id))
    End Sub

#End Region

#Region "Designs"

    Private Shared Function NewDesign(app As Ixtelix.Obolus.Api.Application) As Design
        ' Creates a BAB design, looks it up by the returned id, and adds two cost-type nodes under
        ' the node with id kar and one cost-centre node under the node with id kst.
        Dim id = DirectCast(app, IApplication).CreateNewDesign("BAB 2024", DesignType.BabDesign, 1, "", False)
        Dim d = app.Designs.ItemById(id)
        Design.CreateNode(d, "3000", "Löhne", d.FindNodeById("kar"), DesignNodeTypes.Account, DesignNodeSubTypes.CostType)
        Design.CreateNode(d, "4000", "Miete", d.FindNodeById("kar"), DesignNodeTypes.Account, DesignNodeSubTypes.CostType)
        Design.CreateNode(d, "9210", "Verwaltung", d.FindNodeById("kst"), DesignNodeTypes.Account, DesignNodeSubTypes.CostCenter)
        Return d
    End Function

    <Fact>
    Public Sub NodeFormatEditorWritesBordersColoursAndBoldIntoTheFormat()
        Dim app = NewYear()
        Dim node = NewDesign(app).FindNodeById("4000")
        ' An unknown font name is left on the node while its format is edited and saved.
        node.FontType = "No Such Font"
        Using form As New Form()
            Dim editor As New ControlDesignNodeFormat()
            form.Controls.Add(editor)
            form.Show()
            ' The editor writes into node.Format itself, so the asserts read the node's own format
            ' object.
            editor.DesignNodeFormat = node.Format
            editor.tsmiAllBorders.PerformClick()
            Assert.Equal({BorderLineTypes.Thin, BorderLineTypes.Thin, BorderLineTypes.Thin, BorderLineTypes.Thin}, {node.Format.BorderLeft, node.Format.BorderRight, node.Format.BorderTop, node.Format.BorderBottom})
            editor.tsmiThickBottomBorder.PerformClick()
            ' The thick bottom border replaces the four thin lines: top goes back to None, bottom
            ' becomes Thick.
            Assert.Equal({BorderLineTypes.None, BorderLineTypes.Thick}, {node.Format.BorderTop, node.Format.BorderBottom})
            ' The third swatch of the palette is red, colour id 3.
            editor.cmdBackColor.PerformClick()
            ' The point is x = 3 + 2*24 + 12 = 63, y = 15; the test expects it to fall on the
            ' third swatch named above.
            Raise(editor.ControlColorSelect1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 3 + 2 * 24 + 12, 3 + 12, 0))
            editor.cmdBold.PerformClick()
        End Using
        ' Save(False) stores the node; the tuple then checks the background id and its colour,
        ' bold, and the node's bottom border value.
        Assert.True(node.Save(False))
        Assert.Equal((3, Drawing.Color.Red.ToArgb(), True, 3), (node.Format.BackColorId, node.Format.BackColor.ToArgb(), node.Format.Bold, node.BorderBottom))

        Dim result As DialogResult
        Dim chosen As Drawing.Color
        Using dialog As New FormColorSelect()
            Play(Sub() result = dialog.ShowDialog(),
                 [Step](Of FormColorSelect)(
                    Sub(frm)
                        ' x = 15, y = 3 + 24 + 12 = 39, a point in the row below the one clicked
                        ' above.
                        Raise(frm.ControlColorSelect1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 3 + 12, 3 + 24 + 12, 0))
                        frm.cmdOk.PerformClick()
                    End Sub))
            chosen = dialog.ControlColorSelect1.Color
        End Using
        Assert.Equal(DialogResult.OK, result)
        ' Dark red, colour id 9, is the first of the second row.
        Dim darkRed As New Format() With {.BackColorId = 9}
        Assert.Equal(darkRed.BackColor.ToArgb(), chosen.ToArgb())
    End Sub

    <Fact>
    Public Sub DesignTreeShowsTheDesignEditsTheSelectedNodeAndFindsNodes()
        Dim app = NewYear()
        Dim d = NewDesign(app)
        Using form As New FormBabDesignTreeVirew()
            form.ControlBabDesignTreeView1.App = app
            form.ControlBabDesignTreeView1.CurrentDesing = d
            form.Show()
            Dim tree = form.ControlBabDesignTreeView1.tvDesign
            Dim root = Assert.Single(tree.Nodes.Cast(Of TreeNode)())
            Assert.Equal("BAB 2024", root.Text)
            Assert.Equal({"hor", "ver"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) CType(n.Tag, DesignNode).Id).OrderBy(Function(id) id))

            Dim search As New FormTreeSearch()
            search.ControlTreeSearch1.TreeView = tree
            search.Show()
            ' Lower-case miete finds the node titled Miete, so the search ignores case; the single
            ' match is selected in the tree.
            search.ControlTreeSearch1.TextBox1.Text = "miete"
            search.ControlTreeSearch1.Button1.PerformClick()
            Assert.Equal("Selected 1 from 1 found", search.ControlTreeSearch1.TextBox2.Text)
            search.Close()
            Dim found = CType(tree.SelectedNode.Tag, DesignNode)
            Assert.Equal("4000", found.Id)
            ' Selecting the found node hands its own Format object to the format editor, not a
            ' copy, so the top border clicked below lands on the node.
            Assert.Same(found.Format, form.ControlBabDesignTreeView1.ControlDesignNodeFormat1.DesignNodeFormat)

            form.ControlBabDesignTreeView1.ControlDesignNodeFormat1.tsmiTopBorder.PerformClick()
            form.ControlBabDesignTreeView1.cmdSave.PerformClick()
        End Using
        Dim saved = d.FindNodeById("4000")
        ' cmdSave wrote the change: the node no longer reports changes and keeps the thin top
        ' border.
        Assert.False(saved.HasChanges)
        Assert.Equal(BorderLineTypes.Thin, saved.Format.BorderTop)
    End Sub

    <Fact>
    Public Sub NewDesignDialogsGiveNameAllocationRowsAndChoice()
        Dim app = NewYear()
        Using dialog As New FormCreatNewDesign()
            dialog.Show()
            dialog.txtDesignation.Text = "Budget 2025"
            dialog.txtUmlagezeile.Text = "3"
            dialog.cmsSave.PerformClick()
            Assert.Equal((DialogResult.OK, "Budget 2025", 3), (dialog.DialogResult, dialog.NewName, dialog.Umlagezeile))
            ' The dialog only returns the name and the number, the text 3 read as an integer; the
            ' design itself is created through the API, here as a budget design.
            Dim id = DirectCast(app, IApplication).CreateNewDesign(dialog.NewName, DesignType.BudgetDesign, dialog.Umlagezeile, "0", False)
            Assert.Equal(DesignType.BudgetDesign, app.Designs.ItemById(id).Type)
        End Using
        Using dialog As New FormSelectNewOrConvert()
            dialog.Show()
            Find(Of RadioButton)(dialog, "rbTougether").Checked = True
            ' Merging needs no name.
            dialog.DesignName = ""
            ' Play with no steps only closes modal forms the click opens, so the click cannot
            ' block the test.
            Play(Sub() dialog.cmdOk_Click(dialog, EventArgs.Empty))
            Assert.Equal(DialogResult.OK, dialog.DialogResult)
            dialog.DesignName = "Plan"
            dialog.cmdOk_Click(dialog, EventArgs.Empty)
            ' With a name given and the rbTougether option ticked, the dialog reports choice 2 and
            ' keeps the name.
            Assert.Equal((DialogResult.OK, 2, "Plan"), (dialog.DialogResult, dialog.SelectedResult, dialog.DesignName))
        End Using
    End Sub

    <Fact>
    Public Sub CopyBabToBudgetRoundsTheBabValuesIntoTheBudgetOfItsDesign()
        Dim app = NewYear()
        Dim d = NewDesign(app)
        Dim bab = d.Babs.AddNew()
        bab.Name = "BAB"
        bab.Type = BabTypes.Bab
        bab.Periodicity = Periodicity.Monthly
        ' The BAB covers the periods the business year offers monthly; the value below goes into
        ' Month02.
        bab.CalculatedPeriods = app.SelectedBusinessYear.GetAvailablePeriods(Periodicity.Monthly)
        bab.Created = Now
        bab.LastModified = Now
        bab.EndEdit()
        Assert.True(d.Babs.Save(False))
        Dim cell = bab.BabData.AddNew()
        cell.Row = d.FindNodeById("3000")
        cell.Column = d.FindNodeById("9210")
        ' 1234.6 is stored; the copy is expected to round it to 1235.
        cell.Value(Periods.Month02) = 1234.6
        cell.EndEdit()
        Assert.True(bab.BabData.Save(False))

        Dim copier As ICopyBabToBudget = New CopyBabToBudget()
        ' StartCopy returns 0 for an existing BAB and -1 for an unknown id; Single below shows the
        ' failed call added no budget value.
        Assert.Equal(0, copier.StartCopy(bab.Id, app))
        Assert.Equal(-1, copier.StartCopy(bab.Id + 100, app))
        Dim budget = Assert.Single(d.BudgetData.Cast(Of BudgetDataValue)())
        Assert.Equal(("3000", "9210", 1235.0), (budget.Row.Id, budget.Column.Id, budget.Value(Periods.Month02)))
    End Sub

#End Region

#Region "Rules the jobs rest on"

    <Fact>
    Public Sub CellPreviewDrawsOneTwoOrThreeLinesForThinDoubleAndThickBorders()
        Using form As New Form()
            Dim cell As New ControlCell()
            form.Controls.Add(cell)
            form.Show()
            ' The arguments are read as left, right, bottom, top, as the assertion's order shows:
            ' thin, double, thick, none.
            cell.SetBorder(BorderLineTypes.Thin, BorderLineTypes.Double, BorderLineTypes.Thick, BorderLineTypes.None)
            ' Counts the visible child controls whose names start with ControlLine plus the side,
            ' e.g. ControlLineBott for the bottom.
            Dim shown = Function(side As String) cell.Controls.Cast(Of Control)().Count(Function(c) c.Name.StartsWith("ControlLine" & side) AndAlso c.Visible)
            Assert.Equal((1, 2, 3, 0), (shown("Left"), shown("Right"), shown("Bott"), shown("Top")))
        End Using
    End Sub

#End Region

End Class
