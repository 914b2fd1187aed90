Imports System.Globalization
Imports System.Windows.Forms
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Controls

''' <summary>
''' The ActiveX controls of 009, each on a plain form of the host, handed the Application and
''' its data as the front end did. The selection and the DocProperty strings the controls give back
''' are printed when the form closes (Escape closes it).
''' </summary>
Module ControlsCommands

    ''' <summary>controlbabs [babId]: ControlBabs with the BABs of the year of -c/-y; prints the chosen BAB.</summary>
    Function ControlBabs(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim ctrl As New ControlBabs()
        Dim form = HostForm("ControlBabs", ctrl)
        ctrl.Babs = app.Babs
        If args.Length > 0 Then ctrl.SelectedBAB = GetBab(app, args(0))
        Return Run(form, Sub() Console.WriteLine("SelectedBAB: " & If(ctrl.SelectedBAB Is Nothing, "-", ctrl.SelectedBAB.Id & " " & ctrl.SelectedBAB.Name)))
    End Function

    ''' <summary>controlbabsdifftabs babId [DocProperty] [DiffDocProperty] [maxChecked]: ControlBabsDiffTabs for the master BAB; prints the chosen BABs, periods and difference columns.</summary>
    Function ControlBabsDiffTabs(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim ctrl As New ControlBabsDiffTabs()
        Dim form = HostForm("ControlBabsDiffTabs", ctrl)
        ctrl.oboApp = app
        If Arg(args, 1) <> "" Then ctrl.DocProperty = args(1)
        If Arg(args, 2) <> "" Then ctrl.DiffDocProperty = args(2)
        If Arg(args, 3) <> "" Then ctrl.MaxCheckedItems = CInt(args(3))
        ctrl.Bab = GetBab(app, args(0))
        Return Run(form, Sub()
                             For Each bab As BabViewModel In ctrl.SelectedBabs
                                 Console.WriteLine($"SelectedBab: {bab.Description} year {bab.BusinessYearNr} periods {bab.Periods}")
                             Next
                             PrintDiffs(ctrl.SelectedDiffs)
                             Console.WriteLine("DocProperty: " & ctrl.DocProperty)
                             Console.WriteLine("DiffDocProperty: " & ctrl.DiffDocProperty)
                             Console.WriteLine("ErrorText: " & ctrl.ErrorText)
                         End Sub)
    End Function

    ''' <summary>controldifftabs designId rows|columns [DocProperty] [DiffDocProperty] [maxChecked]: ControlDiffTabs and ControlSelNodesDiff on the design's nodes; prints the chosen nodes, difference flags and columns.</summary>
    Function ControlDiffTabs(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim nodes = GetNodes(GetDesign(app, args(0)), Arg(args, 1))
        Dim tabs As New ControlDiffTabs()
        Dim list As New ControlSelNodesDiff()
        Dim form = HostForm("ControlDiffTabs / ControlSelNodesDiff", tabs, list)
        tabs.OboApp = app
        If Arg(args, 4) <> "" Then tabs.MaxCheckedItems = CInt(args(4))
        tabs.DocProperty = Arg(args, 2)
        If Arg(args, 3) <> "" Then tabs.DiffDocProperty = args(3)
        tabs.DesignNodes = nodes
        list.OboApp = app
        list.DiffColumnsVisible = True
        list.DocProperty = Arg(args, 2)
        list.DesignNodes = nodes
        Return Run(form, Sub()
                             Console.WriteLine("ControlDiffTabs SelectedDesignNodes: " & Ids(tabs.SelectedDesignNodes))
                             PrintDiffs(tabs.DiffCollection)
                             Console.WriteLine("ControlDiffTabs DocProperty: " & tabs.DocProperty)
                             Console.WriteLine("ControlDiffTabs DiffDocProperty: " & tabs.DiffDocProperty)
                             Console.WriteLine("ControlDiffTabs ErrorText: " & tabs.ErrorText)
                             Console.WriteLine("ControlSelNodesDiff SelectedDesignNodes: " & Ids(list.SelectedDesignNodes))
                             Console.WriteLine("ControlSelNodesDiff SelectedDiff: " & Ids(list.SelectedDiff))
                             Console.WriteLine("ControlSelNodesDiff SelectedDiffPerc: " & Ids(list.SelectedDiffPerc))
                             Console.WriteLine("ControlSelNodesDiff DocProperty: " & list.DocProperty)
                             Console.WriteLine("ControlSelNodesDiff ErrorText: " & list.ErrorText)
                         End Sub)
    End Function

    ''' <summary>controlselnodes designId [DocProperty]: ControlSelNodes with the design's total columns (DocProperty e.g. "tot1,abg,"); prints the chosen totals in their order.</summary>
    Function ControlSelNodes(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim ctrl As New ControlSelNodes()
        Dim form = HostForm("ControlSelNodes", ctrl)
        ctrl.OboApp = app
        ctrl.DocProperty = Arg(args, 1)
        ctrl.Design = GetDesign(app, args(0))
        Return Run(form, Sub()
                             Console.WriteLine("SelectedDesignNodes: " & Ids(ctrl.SelectedDesignNodes))
                             Console.WriteLine("DocProperty: " & ctrl.DocProperty)
                         End Sub)
    End Function

    ''' <summary>controldesignnodes designId flat|tree [nodeId] [Filter]: ControlDesignNodes with the design's rows (flat) or its whole tree; prints the chosen node.</summary>
    Function ControlDesignNodes(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim d = GetDesign(app, args(0))
        Dim ctrl As New ControlDesignNodes()
        Dim form = HostForm("ControlDesignNodes", ctrl)
        ctrl.OboApp = app
        If Arg(args, 3) <> "" Then ctrl.Filter = args(3)
        ctrl.IsTree = Arg(args, 1) = "tree"
        ctrl.EmptyValue = "(keine)"
        ctrl.DesignNodes = If(ctrl.IsTree, d.Nodes, d.Rows)
        If Arg(args, 2) <> "" Then ctrl.SelectedDesignNode = FindNode(ctrl.DesignNodes, args(2))
        Return Run(form, Sub() Console.WriteLine("SelectedDesignNode: " & If(ctrl.SelectedDesignNode Is Nothing, "-", ctrl.SelectedDesignNode.ToString())))
    End Function

    ''' <summary>controldesnodesfromto designId [fromId] [toId]: ControlDesNodesFromTo with the design's rows; prints the nodes of the range.</summary>
    Function ControlDesNodesFromTo(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim ctrl As New ControlDesNodesFromTo()
        Dim form = HostForm("ControlDesNodesFromTo", ctrl)
        ctrl.OboApp = app
        ctrl.DesNds = GetDesign(app, args(0)).Rows
        If Arg(args, 1) <> "" Then ctrl.SelDesNdFrom = ctrl.DesNdsFrom.ItemById(args(1))
        If Arg(args, 2) <> "" Then ctrl.SelDesNdTo = ctrl.DesNdsTo.ItemById(args(2))
        Return Run(form, Sub() Console.WriteLine("SelectedDesNds: " & Ids(ctrl.SelectedDesNds)))
    End Function

    ''' <summary>controlchoose [viewName]: ControlClients, ControlBusinessYears and ControlDesignViews on the client and year of -c/-y; prints the chosen client, year and view.</summary>
    Function ControlChoose(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim clients As New ControlClients()
        Dim years As New ControlBusinessYears()
        Dim views As New ControlDesignViews()
        Dim form = HostForm("ControlClients / ControlBusinessYears / ControlDesignViews", clients, years, views)
        clients.Clients = app.Clients
        clients.SelectedClient = app.SelectedClient
        If app.SelectedClient IsNot Nothing Then
            years.BusinessYears = app.SelectedClient.BusinessYears
            years.SelectedBusinessYear = app.SelectedBusinessYear
        End If
        views.DesignViews = app.DesignViews
        If Arg(args, 0) <> "" Then views.SelectedView = app.DesignViews.Cast(Of DesignView)().FirstOrDefault(Function(v) v.Name = args(0))
        Return Run(form, Sub()
                             Console.WriteLine("SelectedClient: " & If(clients.SelectedClient Is Nothing, "-", clients.SelectedClient.Id & " " & clients.SelectedClient.Name))
                             Console.WriteLine("SelectedBusinessYear: " & If(years.SelectedBusinessYear Is Nothing, "-", years.SelectedBusinessYear.Id & " " & years.SelectedBusinessYear.Name))
                             Console.WriteLine("SelectedView: " & If(views.SelectedView Is Nothing, "-", views.SelectedView.Id & " " & views.SelectedView.Name))
                         End Sub)
    End Function

    ''' <summary>controlperiods babId [selected] [Checkboxes|FromToComboboxes|SingleCombobox]: ControlPeriods on the BAB's calculated periods (selected e.g. Month02,Month03); prints the chosen periods.</summary>
    Function ControlPeriods(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim ctrl As New ControlPeriods()
        Dim form = HostForm("ControlPeriods", ctrl)
        Dim selected = If(Arg(args, 1) <> "", ParseEnum(Of Ixtelix.Obolus.Api.Periods)(args(1)), Ixtelix.Obolus.Api.Periods.None)
        Dim mask = If(Arg(args, 2) <> "", ParseEnum(Of CtrlPeriodsMaskType)(args(2)), CtrlPeriodsMaskType.Checkboxes)
        ctrl.Init(GetBab(app, args(0)).CalculatedPeriods, selected, mask)
        Return Run(form, Sub() Console.WriteLine($"SelectedPeriods: {ctrl.SelectedPeriods}  first: {ctrl.FirstSelectedPeriod}  last: {ctrl.LastSelectedPeriod}"))
    End Function

    ''' <summary>controlpanels [errorMessage] [checkbox]...: ControlUpdate (with the checkboxes) and ControlError in the sections of a ControlCollapsible; prints the checkboxes and the updates fired.</summary>
    Function ControlPanels(args As String()) As Integer
        Dim update As New ControlUpdate()
        Dim errorPanel As New ControlError()
        Dim collapsible As New ControlCollapsible()
        Dim form = HostForm("ControlCollapsible", collapsible)
        Dim fired = 0
        AddHandler update.UpdateFired, Sub() fired += 1
        For Each name In args.Skip(1)
            update.AddCheckbox(name, False)
        Next
        update.AddLabelOnBottom("lblHint", "Daten " & Date.Today.ToString("d", CultureInfo.CurrentCulture))
        errorPanel.Exception = New InvalidOperationException(If(Arg(args, 0) <> "", args(0), "Fehler"))
        collapsible.AddSection(New CollapsingControlsSection("Aktualisieren", update))
        collapsible.AddSection(New CollapsingControlsSection("Fehler", errorPanel))
        Return Run(form, Sub()
                             For Each name In args.Skip(1)
                                 Console.WriteLine($"{name}: {update.IsCheckboxChecked(name)}")
                             Next
                             Console.WriteLine($"UpdateFired: {fired}  UpdatingData: {update.UpdatingData}")
                         End Sub)
    End Function

    ''' <summary>diffdefinitions designId DiffDocProperty [key=text]...: hands texts to XlsResource, restores the difference columns in a ControlDiffTabs and prints them as IDiffDefinitions gives them, with the texts of the keys.</summary>
    Function DiffDefinitions(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim resource = XlsResource.GetInstance()
        For Each pair In args.Skip(2).Select(Function(a) a.Split({"="c}, 2))
            If pair.Length = 2 Then resource.Add(pair(0), pair(1))
        Next
        Dim ctrl As New ControlDiffTabs()
        Dim form = HostForm("DiffDefinitions", ctrl)
        ctrl.OboApp = app
        ctrl.DiffDocProperty = args(1)
        ctrl.DesignNodes = GetDesign(app, args(0)).Columns
        Return Run(form, Sub()
                             Dim diffs As IDiffDefinitions = ctrl.DiffCollection
                             PrintDiffs(diffs)
                             For Each key In args.Skip(2).Select(Function(a) a.Split("="c)(0))
                                 Console.WriteLine($"{key}: {diffs.Resource(key)}")
                             Next
                             Console.WriteLine("DiffDocProperty: " & ctrl.DiffDocProperty)
                         End Sub)
    End Function

#Region "Helpers"

    ''' <summary>A plain form holding the controls side by side, each docked in its cell; Escape closes it.</summary>
    Private Function HostForm(title As String, ParamArray controls As Control()) As Form
        Dim form As New Form With {.Text = title, .Width = 420 * Math.Max(2, controls.Length), .Height = 560, .KeyPreview = True}
        Dim table As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = controls.Length, .RowCount = 1}
        For Each ctrl In controls
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / controls.Length))
            ctrl.Dock = DockStyle.Fill
            table.Controls.Add(ctrl)
        Next
        form.Controls.Add(table)
        AddHandler form.KeyDown, Sub(sender, e) If e.KeyCode = Keys.Escape Then form.Close()
        Return form
    End Function

    ''' <summary>Shows the form until it is closed and prints what the controls give back while they still exist.</summary>
    Private Function Run(form As Form, report As Action) As Integer
        AddHandler form.FormClosing, Sub() report()
        System.Windows.Forms.Application.Run(form)
        form.Dispose()
        Return 0
    End Function

    Private Sub PrintDiffs(diffs As IDiffDefinitions)
        Console.WriteLine("DiffDefinitions: " & diffs.Count)
        For i = 0 To diffs.Count - 1
            Dim diff As IDiffDefinition = diffs(i)
            Console.WriteLine($"  {diff.Caption}: {diff.DiffType} position {diff.Position} from {diff.ColumnFrom} to {diff.ColumnTo} active {diff.Active}")
        Next
    End Sub

    Private Function Arg(args As String(), index As Integer) As String
        Return If(index < args.Length, args(index), "")
    End Function

    Private Function Ids(nodes As DesignNodes) As String
        Return If(nodes Is Nothing, "-", String.Join(" ", nodes.Cast(Of DesignNode)().Select(Function(n) n.Id)))
    End Function

    ''' <summary>The node of that id in the nodes or below them (the tree's own instance, which the tree control matches by reference).</summary>
    Private Function FindNode(nodes As DesignNodes, id As String) As DesignNode
        For Each node As DesignNode In nodes
            If node.Id = id Then Return node
            Dim child = FindNode(node.Nodes, id)
            If child IsNot Nothing Then Return child
        Next
        Return Nothing
    End Function

    Private Function GetNodes(d As Design, kind As String) As DesignNodes
        Return If(kind = "columns", d.Columns, d.Rows)
    End Function

#End Region

End Module
