Imports System.Windows.Forms
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Api.UI

''' <summary>
''' The Api.UI windows and dialogs, on the client and year chosen with -c/-y.
''' </summary>
Module ApiUICommands

    ''' <summary>bookingsform: the bookings window through IBookingsFormManager; prints the click events it raises until it is closed.</summary>
    Function BookingsForm(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim manager As New BookingsFormManager()
        AddHandler manager.JournalizeClick, Sub(handle) Console.WriteLine("JournalizeClick " & handle)
        AddHandler manager.ImportClick, Sub(handle) Console.WriteLine("ImportClick " & handle)
        AddHandler manager.HistoryClick, Sub(handle) Console.WriteLine("HistoryClick " & handle)
        AddHandler manager.AllDistributedClick, Sub(handle) Console.WriteLine("AllDistributedClick " & handle)
        AddHandler manager.FibuClick, Sub(handle) Console.WriteLine("FibuClick " & handle)
        AddHandler manager.FormClosed, Sub()
                                           Console.WriteLine("FormClosed")
                                           System.Windows.Forms.Application.ExitThread()
                                       End Sub
        Dim api As IBookingsFormManager = manager
        api.App = app
        api.OpenFormBookings(0)
        System.Windows.Forms.Application.Run()
        PrintBookings(app)
        Return 0
    End Function

    ''' <summary>bookingdetails bookingId: the details dialog of one booking.</summary>
    Function BookingDetails(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim booking = app.Bookings.ItemById(CInt(args(0)))
        If booking Is Nothing Then Throw New ArgumentException("no booking " & args(0))
        Using dialog As New FormBookingDetails()
            dialog.CtrlBookingDetails1.BookingBindingSource.DataSource = booking
            dialog.ShowDialog()
        End Using
        Return 0
    End Function

    ''' <summary>doccol: the collective voucher through IBookingsFormManager.OpenDocCol (its "Belegliste" opens the last created bookings); prints the bookings after.</summary>
    Function DocCol(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim api As IBookingsFormManager = New BookingsFormManager()
        api.App = app
        api.OpenDocCol()
        PrintBookings(app)
        Return 0
    End Function

    ''' <summary>numberrangesform: the number-range dialog on Application.NumberRanges; prints the stored ranges after.</summary>
    Function NumberRangesForm(args As String()) As Integer
        Dim app = ApiSession.Open()
        Using dialog As New FormNumberRanges()
            dialog.ControlNumberRanges1.DataSource = app.NumberRanges
            dialog.ShowDialog()
        End Using
        app.NumberRanges.Requery()
        For Each range As NumberRange In app.NumberRanges
            Console.WriteLine($"{range.Id}{vbTab}{range.Description}{vbTab}{range.NumberFrom}-{range.NumberTo}{vbTab}next {range.NumberToUse}{vbTab}standard {range.Standard}{vbTab}{range.Note}")
        Next
        Return 0
    End Function

    ''' <summary>managersform: the cost-centre manager dialog on Application.CostCenterManagers ("Konten zuordnen" opens the account assignment); prints the managers after.</summary>
    Function ManagersForm(args As String()) As Integer
        Dim app = ApiSession.Open()
        Using dialog As New FormCostCenterManagers()
            dialog.ControlCostCenterManagers1.DataSource = app.CostCenterManagers
            dialog.ShowDialog()
        End Using
        PrintManagers(app)
        Return 0
    End Function

    ''' <summary>manageraccounts: the dialog assigning accounts to cost-centre managers; prints the assignments after.</summary>
    Function ManagerAccounts(args As String()) As Integer
        Dim app = ApiSession.Open()
        Using dialog As New FormCostCenterManagersAndAccounts()
            dialog.ControlCostCenterManagersAndAccounts1.App = app
            dialog.ShowDialog()
        End Using
        PrintManagers(app)
        Return 0
    End Function

    ''' <summary>nodeformat designId nodeId: the format editor of a design node on a plain form; the node is saved when the form closes and its format printed.</summary>
    Function NodeFormat(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim node = app.Designs.ItemById(CInt(args(0))).FindNodeById(args(1))
        If node Is Nothing Then Throw New ArgumentException($"no node {args(1)} in design {args(0)}")
        Using form As New Form() With {.Text = node.ToString(), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            Dim editor As New ControlDesignNodeFormat()
            form.Controls.Add(editor)
            editor.DesignNodeFormat = node.Format
            form.ShowDialog()
        End Using
        Console.WriteLine("saved: " & node.Save(False) & " " & node.Error)
        Dim f = node.Format
        Console.WriteLine($"{node}: font {f.FontType} {f.FontSize}, bold {f.Bold}, italic {f.Italic}, underline {f.Underline}, font colour {f.FontColor.Name}, back colour {f.BackColor.Name}, borders left {f.BorderLeft} right {f.BorderRight} top {f.BorderTop} bottom {f.BorderBottom}")
        Return 0
    End Function

    ''' <summary>colorselect: the colour dialog; prints the result and the colour chosen.</summary>
    Function ColorSelect(args As String()) As Integer
        Using dialog As New FormColorSelect()
            Dim result = dialog.ShowDialog()
            Console.WriteLine($"{result}: {dialog.ControlColorSelect1.Color.Name}")
        End Using
        Return 0
    End Function

    ''' <summary>designtree designId: the BAB design tree with its format editor and tree search.</summary>
    Function DesignTree(args As String()) As Integer
        Dim app = ApiSession.Open()
        Using form As New FormBabDesignTreeVirew()
            form.ControlBabDesignTreeView1.App = app
            form.ControlBabDesignTreeView1.CurrentDesing = app.Designs.ItemById(CInt(args(0)))
            form.ShowDialog()
        End Using
        Return 0
    End Function

    ''' <summary>newbudgetdesign: the new-budget-design dialog; on OK IApplication.CreateNewDesign makes the budget design with its allocation rows.</summary>
    Function NewBudgetDesign(args As String()) As Integer
        Dim app = ApiSession.Open()
        Using dialog As New FormCreatNewDesign()
            If dialog.ShowDialog() <> DialogResult.OK Then
                Console.WriteLine("cancelled")
                Return 1
            End If
            Dim api As IApplication = app
            Console.WriteLine($"{dialog.NewName}, {dialog.Umlagezeile} allocation rows: design id {api.CreateNewDesign(dialog.NewName, DesignType.BudgetDesign, dialog.Umlagezeile, "0", False)}")
        End Using
        Return 0
    End Function

    ''' <summary>neworconvert [name]: the dialog choosing a new design (1) or a merge into the data source (2); prints the choice and the name.</summary>
    Function NewOrConvert(args As String()) As Integer
        Using dialog As New FormSelectNewOrConvert()
            If args.Length > 0 Then dialog.DesignName = args(0)
            Dim result = dialog.ShowDialog()
            Console.WriteLine($"{result}: {dialog.SelectedResult} {dialog.DesignName}")
        End Using
        Return 0
    End Function

    ''' <summary>copybab babId: ICopyBabToBudget.StartCopy; prints its result and the budget values of the BAB's design.</summary>
    Function CopyBab(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim copier As ICopyBabToBudget = New CopyBabToBudget()
        Console.WriteLine("result: " & copier.StartCopy(CInt(args(0)), app))
        Dim bab = app.Babs.FindById(CInt(args(0)))
        If bab Is Nothing Then Return 1
        For Each value As BudgetDataValue In bab.Design.BudgetData
            Console.WriteLine($"{value.Row}{vbTab}{value.Column}{vbTab}{value.Value(Ixtelix.Obolus.Api.Periods.Year)}")
        Next
        Return 0
    End Function

    Private Sub PrintBookings(app As Ixtelix.Obolus.Api.Application)
        app.Bookings.Requery()
        For Each b As Booking In app.Bookings
            Console.WriteLine($"{b.Id}{vbTab}{b.Type}{vbTab}{b.DocumentNrAsStr}{vbTab}{b.DocumentDate:yyyy-MM-dd}{vbTab}{b.CostTypeId}{vbTab}{b.CostProfitMetod}{vbTab}{b.BalanceType}{vbTab}{b.Total}{vbTab}{b.BookingText}")
        Next
    End Sub

    Private Sub PrintManagers(app As Ixtelix.Obolus.Api.Application)
        app.CostCenterManagers.Requery()
        app.Accounts.Requery()
        For Each m As CostCenterManager In app.CostCenterManagers
            Dim accounts = app.Accounts.Where(Function(a) String.Equals(a.CostCenterManagerKey, m.Key, StringComparison.OrdinalIgnoreCase)).Select(Function(a) a.Id)
            Console.WriteLine($"{m.Code}{vbTab}{m.FirstName} {m.Name}{vbTab}{m.PhoneNumber}{vbTab}{m.EMail}{vbTab}{m.Comment}{vbTab}accounts: {String.Join(",", accounts)}")
        Next
    End Sub

End Module
