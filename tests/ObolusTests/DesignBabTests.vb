Imports System.Data
Imports Ixtelix.Obolus.Api

''' <summary>
''' Designs, BABs, budgets and performance data, on a client with the business year 2024
''' and the accounts 4000, 3000 (cost types), 100, 200 (cost centres) and 900 (profit centre).
''' </summary>
Public Class DesignBabTests

    ''' <summary>
    ''' Union of the twelve month flags, with no quarter, semester or Month13. NewBab sets it as the
    ''' calculated periods, so data read back by month works and data read by quarter or year gives
    ''' nothing.
    ''' </summary>
    Private Const AllMonths As Periods = Periods.Month01 Or Periods.Month02 Or Periods.Month03 Or Periods.Month04 Or Periods.Month05 Or Periods.Month06 Or
        Periods.Month07 Or Periods.Month08 Or Periods.Month09 Or Periods.Month10 Or Periods.Month11 Or Periods.Month12

#Region "Data"

    Private Shared Function NewYear() As Application
        ' Every test builds its own database with business year 2024 and the five accounts, so no
        ' test sees another's data.
        Return TestDatabase.NewYear2024("4000 CostType", "3000 CostType", "100 CostCenter", "200 CostCenter", "900 ProfitCenter")
    End Function

    ''' <summary>A second session on the same database, which reads everything again.</summary>
    Private Shared Function Reopen(app As Application) As Application
        ' A new session must log in (0 means success) before client and year are chosen. The tests
        ' read through it so that assertions check what was saved, not the objects still held by
        ' the first session.
        Dim fresh As New Application()
        Assert.Equal(0, fresh.Login("test", "", app.ProfileName))
        fresh.SetClient(app.ClientNumber)
        fresh.SetBusinessYear(app.BusinessYearNr)
        Return fresh
    End Function

    ''' <summary>A design of the type with the group MAT (4000, 3000) under kar, 100 and 200 under kst, 900 under ktr.</summary>
    Private Shared Function NewDesign(app As Application, name As String, type As DesignType) As Design
        ' The created design already holds a base tree whose nodes kar, kst and ktr are looked up
        ' by id below. Rows and columns of the base tree are listed in the first test.
        Dim id = DirectCast(app, IApplication).CreateNewDesign(name, type, 1, "", False)
        Dim d = app.Designs.ItemById(id)
        ' Nodes placed under kar become rows and nodes under kst and ktr become columns, as the id
        ' lists in the first test show. 4000 and 3000 get MAT as ParentId.
        Dim mat = Design.CreateNode(d, "MAT", "Material", d.FindNodeById("kar"), DesignNodeTypes.Group, DesignNodeSubTypes.CostType)
        Design.CreateNode(d, "4000", "Material", mat, DesignNodeTypes.Account, DesignNodeSubTypes.CostType)
        Design.CreateNode(d, "3000", "Erlös", mat, DesignNodeTypes.Account, DesignNodeSubTypes.CostType)
        Design.CreateNode(d, "100", "Produktion", d.FindNodeById("kst"), DesignNodeTypes.Account, DesignNodeSubTypes.CostCenter)
        Design.CreateNode(d, "200", "Verwaltung", d.FindNodeById("kst"), DesignNodeTypes.Account, DesignNodeSubTypes.CostCenter)
        Design.CreateNode(d, "900", "Produkt", d.FindNodeById("ktr"), DesignNodeTypes.Account, DesignNodeSubTypes.ProfitCenter)
        Return d
    End Function

    Private Shared Function NewBab(d As Design) As Bab
        ' AddNew, field changes and EndEdit only change the collection in memory; the Save on
        ' d.Babs writes it. The assertion stops the test if the save is refused.
        Dim bab = d.Babs.AddNew()
        bab.Name = "BAB " & d.Name
        bab.Periodicity = Periodicity.Monthly
        bab.CalculatedPeriods = AllMonths
        bab.EndEdit()
        Assert.True(d.Babs.Save())
        Return bab
    End Function

    Private Shared Sub SetCell(bab As Bab, rowId As String, columnId As String, period As Periods, value As Double)
        ' Adds a new cell for the row and column pair. A second period on the same pair is set
        ' through ItemByRowCol instead, as the tests do. Nothing is saved here; the caller saves
        ' BabData.
        Dim cell = bab.BabData.AddNew()
        cell.Row = bab.Design.FindNodeById(rowId)
        cell.Column = bab.Design.FindNodeById(columnId)
        cell.Value(period) = value
        cell.EndEdit()
    End Sub

    Private Shared Function Ids(nodes As IEnumerable) As String
        ' Keeps the order it is given, so callers sort by Position first and the assertion checks
        ' the whole order at once.
        Return String.Join(" ", nodes.Cast(Of DesignNode)().Select(Function(n) n.Id))
    End Function

    Private Shared Function NewPFType(app As Application, period As Periodicity, ParamArray accountIds As String()) As PFType
        ' The type is named Stunden, and later sessions find it by that name. It is saved first,
        ' and then each candidate account whose id is in accountIds is marked assigned and saved
        ' again. Ids that match no candidate are ignored.
        Dim pfType = app.PFTypes.AddNew()
        pfType.Name = "Stunden"
        pfType.Period = period
        pfType.EndEdit()
        Assert.True(app.PFTypes.Save())
        For Each account As PFTypeAccount In pfType.AllAccountsForAssignment
            If accountIds.Contains(account.Id) Then account.IsPFTypeAssigned = True
        Next
        Assert.True(app.PFTypes.Save())
        Return pfType
    End Function

    ''' <summary>Enters one row of values per account into DataTableForEntries and saves them.</summary>
    Private Shared Sub EnterValues(pfType As PFType, accountId As String, ParamArray values As Object())
        ' Refills the entry table from the type and picks the one row whose first column holds the
        ' account id; Single throws if there is no such row or more than one. Values go into
        ' columns 2 onward, one per period, and Nothing becomes DBNull, so the cell stays empty.
        ' For example, (300, Nothing, 150) on a quarterly type reads back as entries 1:300 and
        ' 3:150.
        pfType.FillDataTableForEntries()
        Dim row = pfType.DataTableForEntries.Rows.Cast(Of DataRow)().Single(Function(r) CStr(r(0)) = accountId)
        For i = 0 To values.Length - 1
            row(i + 2) = If(values(i), DBNull.Value)
        Next
        Assert.True(pfType.SaveTableWithEntriesForDataGridView())
    End Sub

#End Region

#Region "One test per job"

    <Fact>
    Public Sub NewDesignGetsItsBaseTreeAndACopyIntoABudgetKeepsTheTreeButTheBookingColumns()
        Dim app = NewYear()
        Dim source = NewDesign(app, "BAB", DesignType.BabDesign)
        ' Asking again for a design named bab, with 0 instead of 1, yields -2 rather than an id.
        Assert.Equal(-2, DirectCast(app, IApplication).CreateNewDesign("bab", DesignType.BabDesign, 0, "", False))
        ' The copy is made from the design as read by a fresh session, so it works from stored
        ' nodes and totals.
        Dim copy = Reopen(app).Designs.ItemById(source.Id).Copy("Budget", DesignType.BudgetDesign)

        Dim read = Reopen(app)
        Dim bab = read.Designs.ItemById(source.Id)
        Dim budget = read.Designs.ItemById(copy.Id)
        ' The base columns come first by position, then the accounts 100, 200 and 900 added by
        ' NewDesign. The rows follow the same pattern.
        Assert.Equal("k b tot1 ub abg tot2 LS1 kst ktr 100 200 900", Ids(bab.Columns.OrderBy(Function(n) n.Position)))
        Assert.Equal("LZ1 kar EER uml uml1 dbr MAT 4000 3000", Ids(bab.Rows.OrderBy(Function(n) n.Position)))
        Assert.Equal("Default", bab.Views(0).Name)
        ' the copy leaves the source as it was, and a budget has no booking or accrual columns
        Assert.Equal("k b tot1 tot2 LS1 kst ktr 100 200 900", Ids(budget.Columns.OrderBy(Function(n) n.Position)))
        Assert.Equal("MAT", budget.FindNodeById("4000").ParentId)
        ' The copied totals keep their definitions: tot1 adds tot2, and tot2 adds kst and ktr.
        Assert.Equal("+tot2", String.Join(" ", CType(budget.FindNodeById("tot1").Object, Total).Definitions.Cast(Of TotalDefinition)().Select(Function(t) t.OperatorShort & t.DesignNodeId)))
        Assert.Equal("+kst +ktr", String.Join(" ", CType(budget.FindNodeById("tot2").Object, Total).Definitions.Cast(Of TotalDefinition)().Select(Function(t) t.OperatorShort & t.DesignNodeId)))
    End Sub

    <Fact>
    Public Sub NodesTotalsFormatsAndViewsAreStored()
        Dim app = NewYear()
        Dim d = NewDesign(app, "BAB", DesignType.BabDesign)
        Dim total = CType(Design.CreateNode(d, "TK", "Total", d.FindNodeById("kar"), DesignNodeTypes.Total, DesignNodeSubTypes.Total).Object, Total)
        total.Definitions.Add(d.FindNodeById("4000"), [Operator].Plus, TotalDefinitionType.TotalNormally)
        total.Definitions.Add(d.FindNodeById("3000"), [Operator].Minus, TotalDefinitionType.TotalNormally)
        ' 100 is a column node, so a row total under kar refuses it with ArgumentException. Only
        ' 4000 and 3000 stay in the definitions.
        Assert.Throws(Of ArgumentException)(Sub() total.Definitions.Add(d.FindNodeById("100"), [Operator].Plus, TotalDefinitionType.TotalNormally))
        Assert.True(total.Definitions.Save(False))
        total.Formula.Formula = "[4000]-[3000]"
        Assert.True(total.Formula.Save(False))
        ' an id in use elsewhere in the design gets a suffix
        Assert.Equal("MAT-1", Design.CreateNode(d, "MAT", "Noch eine", d.FindNodeById("dbr"), DesignNodeTypes.Group, DesignNodeSubTypes.CostType).Id)
        Dim node = d.FindNodeById("4000")
        node.Format.Bold = True
        node.Format.BackColorId = 6
        Assert.True(node.Save(False))
        ' The new view lists the design's rows, so 3000 can be found in it. Hiding the row there
        ' changes only this view, as the Default check below shows.
        Dim view = d.Views.AddNew()
        view.Name = "Kurz"
        Assert.True(d.Views.Save(False))
        Dim hidden = view.Rows.First(Function(n) n.Id = "3000")
        hidden.Visible = False
        Assert.True(hidden.Save(False))
        ' Visible set without a view stands for view 1 and keeps the flags of the other views.
        Dim plain As New DesignNode() With {.ViewsString = "110"}
        plain.Visible = True
        Assert.Equal("110", plain.ViewsString)

        Dim read = Reopen(app).Designs.ItemById(d.Id)
        Dim readTotal = CType(read.FindNodeById("TK").Object, Total)
        Assert.Equal("+4000 -3000", String.Join(" ", readTotal.Definitions.Cast(Of TotalDefinition)().Select(Function(t) t.OperatorShort & t.DesignNodeId)))
        Assert.Equal("[4000]-[3000]", readTotal.Formula.Formula)
        Dim definition = readTotal.Definitions.Cast(Of TotalDefinition)().First()
        Assert.Equal("4000", definition.DesignNode.Id)
        ' DesignNode follows a changed DesignNodeId, so the node is looked up from the id when
        ' read.
        definition.DesignNodeId = "3000"
        Assert.Equal("3000", definition.DesignNode.Id)
        ' a total id that names no node gives no design, and the hash still works
        definition.TotalId = "XX"
        Assert.Null(definition.Design)
        definition.GetHashCode()
        Assert.True(read.FindNodeById("4000").Format.Bold)
        Assert.Equal(6, read.FindNodeById("4000").Format.BackColorId)
        ' 3000 never got a format, so its font type reads back empty.
        Assert.True(String.IsNullOrEmpty(read.FindNodeById("3000").Format.FontType))
        Dim readView = read.Views.FindByName("Kurz")
        Assert.DoesNotContain(readView.Rows, Function(n) n.Id = "3000")
        Assert.Contains(read.Views.FindByName("Default").Rows, Function(n) n.Id = "3000")
    End Sub

    <Fact>
    Public Sub BabCellsReadBackAsTableAndArraysForCalculatedPeriodsOnly()
        Dim app = NewYear()
        Dim bab = NewBab(NewDesign(app, "BAB", DesignType.BabDesign))
        ' Cell 4000/100 gets 100 in January and 200 in February, and cell 4000/200 gets 90 for the
        ' first quarter. All are saved together by the one BabData.Save.
        SetCell(bab, "4000", "100", Periods.Month01, 100)
        bab.BabData.ItemByRowCol("4000", "100").Value(Periods.Month02) = 200
        SetCell(bab, "4000", "200", Periods.Quarter1, 90)
        Assert.True(bab.BabData.Save())

        Dim read = Reopen(app).Babs.FindById(bab.Id)
        ' Summed over January and February: column 100 gives 100+200=300, and column 200 gives two
        ' thirds of the quarter's 90, which is 60. Column 900 has no cell and stays DBNull.
        Dim table = read.GetBab(Periods.Month01 Or Periods.Month02)
        Dim row = table.Rows.Cast(Of DataRow)().Single(Function(r) CStr(r("k")) = "4000")
        Assert.Equal(300.0, row("100"))
        Assert.Equal(60.0, row("200"))
        Assert.True(IsDBNull(row("900")))
        Dim cells = CType(read.GetBABInvariantByColumn(Periods.Month02, read.Design.FindNodeById("100"), read.Design.Rows, True), Object(,))
        Assert.Equal(3, cells.GetLength(1))
        ' periods the BAB has not calculated give no data
        Assert.Null(read.GetBab(Periods.Quarter1))
        Assert.Empty(CType(read.GetBABinVariant(Periods.Quarter1, read.Design.Columns, read.Design.Rows, True), Object()))
        Assert.Null(read.GetBABinVariantByView(Periods.Quarter1, read.Design.Views(0), True))
    End Sub

    <Fact>
    Public Sub CopyValuesToBudgetTakesTheCostTypeCellsMonthByMonth()
        Dim app = NewYear()
        Dim d = NewDesign(app, "BAB", DesignType.BabDesign)
        ' The design is reread before copying, so the budget is made from the stored design, like
        ' in the first test.
        app = Reopen(app)
        d = app.Designs.ItemById(d.Id)
        Dim budget = d.Copy("Budget", DesignType.BudgetDesign)
        Dim bab = NewBab(d)
        ' 100.4 comes back as 100 in the budget. January 100 and March 200 give 300 for the
        ' quarter and for the year.
        SetCell(bab, "4000", "100", Periods.Month01, 100.4)
        bab.BabData.ItemByRowCol("4000", "100").Value(Periods.Month03) = 200
        SetCell(bab, "3000", "900", Periods.Month02, -50)
        ' MAT is a group row, and no budget cell is made for it.
        SetCell(bab, "MAT", "100", Periods.Month01, 999)
        Assert.True(bab.BabData.Save())

        Assert.True(bab.CopyValuesToBudget(budget))
        Dim read = Reopen(app).Designs.ItemById(budget.Id)
        Dim cell = read.BudgetData.ItemByRowCol("4000", "100")
        Assert.Equal(100.0, cell(Periods.Month01))
        Assert.Equal(300.0, cell(Periods.Quarter1))
        Assert.Equal(300.0, cell(Periods.Year))
        Assert.Equal(-50.0, read.BudgetData.ItemByRowCol("3000", "900")(Periods.Semester1))
        Assert.Null(read.BudgetData.ItemByRowCol("MAT", "100"))
    End Sub

    <Fact>
    Public Sub BudgetValuesSpreadOverTheFinerPeriodsAndStayInStep()
        Dim app = NewYear()
        Dim d = NewDesign(app, "Budget", DesignType.BudgetDesign)
        Dim cell = d.BudgetData.AddNew()
        cell.Row = d.FindNodeById("4000")
        cell.Column = d.FindNodeById("100")
        ' Setting the year spreads it evenly over the finer periods: 1200/12=100 a month, 300 a
        ' quarter, 600 a semester.
        cell(Periods.Year) = 1200
        Assert.Equal(100.0, cell(Periods.Month07))
        Assert.Equal(300.0, cell(Periods.Quarter3))
        Assert.Equal(600.0, cell(Periods.Semester2))
        ' a quarter entered again: its months take the change and add up to it
        cell(Periods.Quarter2) = 600
        Assert.Equal(600.0, cell(Periods.Month04 Or Periods.Month05 Or Periods.Month06))
        Assert.Equal(900.0, cell(Periods.Semester1))
        Assert.Equal(1500.0, cell(Periods.Year))
        cell(Periods.Month01) = 0
        Assert.Equal(200.0, cell(Periods.Quarter1))
        Assert.True(d.BudgetData.Save())

        Dim read = Reopen(app).Designs.ItemById(d.Id).BudgetData
        Assert.Equal(1400.0, read.GetAccountValue(Periods.Year, "4000"))
        ' The yearly detail entry still holds the 1200 first entered. The later changes are kept
        ' in the finer periods.
        Assert.Equal(1200.0, read.ItemByRowCol("4000", "100").BudgetDataDetails.Find(Periodicity.Year, 1, "Standard").Amount)
        ' the periods must be of one kind and lie in the business year
        Assert.Throws(Of ArgumentException)(Function() read.ItemByRowCol("4000", "100")(Periods.Month01 Or Periods.Quarter1))
        Assert.Throws(Of ArgumentException)(Function() read.ItemByRowCol("4000", "100")(Periods.Month01 Or Periods.Semester1))
        Assert.Throws(Of ArgumentException)(Function() read.ItemByRowCol("4000", "100")(Periods.Month13))

        ' In a year of 13 months the last semester and the last quarter hold its one last month.
        Dim year As BusinessYear = app.AddNewBusinessYear()
        year.Beginning = New Date(2025, 1, 1)
        year.Ending = New Date(2026, 1, 31)
        Assert.True(app.SaveBusinessYears())
        app.SetBusinessYear(year.Id)
        Dim longYear = NewDesign(app, "Budget 13", DesignType.BudgetDesign).BudgetData.AddNew()
        longYear.Row = longYear.Design.FindNodeById("4000")
        longYear.Column = longYear.Design.FindNodeById("100")
        longYear(Periods.Semester3) = 60
        Assert.Equal(60.0, longYear(Periods.Month13))
        longYear(Periods.Quarter5) = 30
        Assert.Equal(30.0, longYear(Periods.Month13))
    End Sub

    <Fact>
    Public Sub PerformanceDataTypeKeepsItsAccountsAndNeedsANameAndAPeriod()
        Dim app = NewYear()
        Dim pfType = NewPFType(app, Periodicity.Quarterly, "100", "900")
        ' Only the cost centres and the profit centre are offered for assignment; the cost types
        ' 4000 and 3000 are not.
        Assert.Equal({"100", "200", "900"}, pfType.AllAccountsForAssignment.Cast(Of Account)().Select(Function(a) a.Id).OrderBy(Function(id) id))

        Dim read = Reopen(app).PFTypes.FindByName("Stunden")
        Assert.Equal(Periodicity.Quarterly, read.Period)
        Assert.Equal({"100", "900"}, read.Accounts.Cast(Of Account)().Select(Function(a) a.Id).OrderBy(Function(id) id))
        ' A type with no name or period is refused on save, and its Error text says why.
        Dim unnamed = read.Manager.PFTypes.AddNew()
        unnamed.EndEdit()
        Assert.False(read.Manager.PFTypes.Save())
        Assert.NotEqual("", unnamed.Error)
    End Sub

    <Fact>
    Public Sub EntriesAreSavedFromTheTableAndExcessEntriesAreRemoved()
        Dim app = NewYear()
        Dim pfType = NewPFType(app, Periodicity.Quarterly, "100", "200")
        ' Two leading columns plus one column for each of the four quarters.
        Assert.Equal(6, pfType.DataTableForEntries.Columns.Count)
        EnterValues(pfType, "100", 300, Nothing, 150)
        EnterValues(pfType, "200", 900)

        Dim read = Reopen(app).PFTypes.FindByName("Stunden")
        ' PeriodValue is the quarter number. The empty second quarter of 100 gives no entry, and
        ' 200's value lands in quarter 1.
        Assert.Equal({"1:300", "1:900", "3:150"}, read.PFEntries.Cast(Of PFEntry)().Select(Function(e) $"{e.PeriodValue}:{e.Value}").OrderBy(Function(s) s))
        ' a finer periodicity keeps the entries, a coarser one loses them all
        Assert.Equal(0, read.CheckIfExcessEntriesExist(Periodicity.Monthly, read).Count)
        Dim excess = read.CheckIfExcessEntriesExist(Periodicity.Year, read)
        Assert.Equal(3, excess.Count)
        read.RemoveExcessEntries(excess)
        Assert.Equal(0, Reopen(app).PFTypes.FindByName("Stunden").PFEntries.Count)
    End Sub

    <Fact>
    Public Sub DistributionSpreadsEachEntryOverTheMonthsOfItsOwnPeriod()
        Dim app = NewYear()
        Dim d = NewDesign(app, "BAB", DesignType.BabDesign)
        Dim pfType = NewPFType(app, Periodicity.Quarterly, "100")
        ' The performance-data row id is pfd followed by the type id. The distributed values are
        ' found in the BAB under that row id and the account's column.
        Design.CreateNode(d, "pfd" & pfType.Id, pfType.Name, d.FindNodeById("EER"), DesignNodeTypes.PerformanceData, DesignNodeSubTypes.PerformanceData)
        Dim bab = NewBab(d)
        EnterValues(pfType, "100", 300, Nothing, 150)

        Assert.True(DirectCast(app, IApplication).DistributePerformanceData(bab.Id))
        ' Distributing a second time, from a fresh session, still gives 100 and not 200 a month,
        ' so the second run does not add to the first.
        Assert.True(DirectCast(Reopen(app), IApplication).DistributePerformanceData(bab.Id))
        Dim cell = Reopen(app).Babs.FindById(bab.Id).BabData.ItemByRowCol("pfd" & pfType.Id, "100")
        ' Each quarterly entry is split evenly over its own months: 300 over January to March, and
        ' 150 over July to September. The months of the empty second quarter hold 0.
        Assert.Equal({100.0, 100, 100, 0, 0, 0, 50, 50, 50, 0}, Enumerable.Range(1, 10).Select(Function(m) cell.Value(PeriodicityExtensions.GetPeriodByNumber(Periodicity.Monthly, m))))
        ' No BAB has id 999, so the call returns False.
        Assert.False(DirectCast(app, IApplication).DistributePerformanceData(999))
    End Sub

#End Region

#Region "Rules the jobs rest on"

    <Fact>
    Public Sub CopyResolvesTotalsInTheirOwnDesignWhenAnotherHasATotalOfTheSameId()
        Dim app = NewYear()
        Dim source = NewDesign(app, "BAB", DesignType.BabDesign)
        Dim tot2 = CType(source.FindNodeById("tot2").Object, Total)
        tot2.Definitions.Add(source.FindNodeById("100"), [Operator].Plus, TotalDefinitionType.TotalNormally)
        Assert.True(tot2.Definitions.Save(False))
        ' another design with a total tot2 but no node 100
        DirectCast(app, IApplication).CreateNewDesign("Plan", DesignType.BudgetDesign, 0, "", False)

        Dim copy = Reopen(app).Designs.ItemById(source.Id).Copy("Kopie", DesignType.BudgetDesign)

        ' The copy's tot2 lists 100 after its base definitions. That node is found in the copied
        ' design, not in the design Plan.
        Assert.Equal("+kst +ktr +100", String.Join(" ", CType(copy.FindNodeById("tot2").Object, Total).Definitions.Cast(Of TotalDefinition)().Select(Function(t) t.OperatorShort & t.DesignNodeId)))
    End Sub

    <Fact>
    Public Sub EmptyRowsAndColumnsTakeTheGlobalEmptyFormatsOnceActive()
        Dim app = NewYear()
        Dim d = NewDesign(app, "BAB", DesignType.BabDesign)
        ' Each pair is split at "=" into a format key and its value.
        For Each pair In {"EmptyLine.Active=1", "EmptyLine.Bold=1", "EmptyColumn.Active=1", "Default.FontType=Arial"}
            app.Settings.SetFormatValue(pair.Split("="c)(0), pair.Split("="c)(1))
        Next
        Assert.True(app.Settings.Save(False))

        ' LZ1 is an empty row and takes EmptyLine's bold. LS1 is an empty column; EmptyColumn is
        ' active but sets no bold, so LS1 is not bold and takes the default font Arial.
        Assert.True(d.FindNodeById("LZ1").Format.Bold)
        Assert.False(d.FindNodeById("LS1").Format.Bold)
        Assert.Equal("Arial", d.FindNodeById("LS1").Format.FontType)
    End Sub

    <Fact>
    Public Sub AYearlyBabIsCalculatedForTheYearOnlyWhenTheYearIsSet()
        Dim bab = NewDesign(NewYear(), "BAB", DesignType.BabDesign).Babs.AddNew()
        bab.Periodicity = Periodicity.Year
        ' A yearly BAB refuses a month and falls back to None; it keeps only Year.
        bab.CalculatedPeriods = Periods.Month01
        Assert.Equal(Periods.None, bab.CalculatedPeriods)
        bab.CalculatedPeriods = Periods.Year
        Assert.Equal(Periods.Year, bab.CalculatedPeriods)
    End Sub

    <Fact>
    Public Sub TypeLinksResolveTheirTypeAndALinkToADeletedAccountIsSkipped()
        Dim app = NewYear()
        NewPFType(app, Periodicity.Quarterly, "100", "200")
        Dim read = Reopen(app)
        Dim pfType = read.PFTypes.FindByName("Stunden")
        ' Each link read back resolves its PFType, so the name Stunden comes through the link.
        Assert.All(pfType.PFTypeAccounts.Cast(Of PFTAccount)(), Sub(link) Assert.Equal("Stunden", link.PFType?.Name))

        Assert.True(read.Accounts.ItemById("100").Delete())
        Assert.True(read.Accounts.Save(False))
        ' After account 100 is deleted, the save keeps 200 and the new 900 and leaves out the link
        ' to 100.
        pfType.AllAccountsForAssignment.Cast(Of PFTypeAccount)().Single(Function(a) a.Id = "900").IsPFTypeAssigned = True
        Assert.True(read.PFTypes.Save())
        Assert.Equal("200 900", String.Join(" ", pfType.Accounts.Cast(Of Account)().Select(Function(a) a.Id).OrderBy(Function(id) id)))
    End Sub

    <Fact>
    Public Sub AnAccountAddedToATypeIsStoredWithItAndCanBeUnassigned()
        Dim app = NewYear()
        Dim pfType = NewPFType(app, Periodicity.Quarterly, "100")
        ' An account added to Accounts is saved as assigned. Unassigning it afterwards drops it
        ' from PFTypeAccounts in memory without a save.
        pfType.Accounts.Add(app.Accounts.ItemById("200"))
        Assert.True(app.PFTypes.Save())
        Assert.Equal("100 200", String.Join(" ", Reopen(app).PFTypes.FindByName("Stunden").Accounts.Cast(Of Account)().Select(Function(a) a.Id).OrderBy(Function(id) id)))
        pfType.Accounts.ItemById("200").IsPFTypeAssigned = False
        Assert.Equal(1, pfType.PFTypeAccounts.Count)
    End Sub

    <Fact>
    Public Sub EntriesTheEntryRefusesAreReportedAsNotSaved()
        Dim pfType = NewPFType(NewYear(), Periodicity.Quarterly, "100")
        pfType.FillDataTableForEntries()
        ' The value 0.5 goes into the first period column of the single row. The entry refuses it,
        ' and the save reports False.
        pfType.DataTableForEntries.Rows(0)(2) = 0.5

        Assert.False(pfType.SaveTableWithEntriesForDataGridView())
    End Sub

#End Region

End Class
