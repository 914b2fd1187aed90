Imports System.Windows.Forms
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Controls

''' <summary>
''' The controls of 009 on a shown form, handed the Application and its data as the host
''' does, on a client with the years 2024 and 2025 and a BAB design in each.
''' </summary>
<Collection("WinForms")>
Public Class ControlsTests

#Region "Data"

    ''' <summary>
    ''' Client Test AG with business years 2024 and 2025, each with one BAB design; 2024 gets one
    ''' BAB, 2025 gets BAB Ist and BAB Plan. The last year set is 2025, so app.Babs holds those two,
    ''' Plan at index 1.
    ''' </summary>
    Private Shared Function NewData() As Ixtelix.Obolus.Api.Application
        Dim app = TestDatabase.NewApplication()
        Dim client As Client = app.AddNewClient()
        client.Name = "Test AG"
        Assert.True(app.SaveClients())
        app.SetClient(client.Id)
        For Each y In {2024, 2025}
            Dim year As BusinessYear = app.AddNewBusinessYear()
            year.Beginning = New Date(y, 1, 1)
            year.Ending = New Date(y, 12, 31)
            Assert.True(app.SaveBusinessYears())
            ' The design and its BABs created below belong to the year selected here.
            app.SetBusinessYear(year.Id)
            Dim d = app.Designs.ItemById(DirectCast(app, IApplication).CreateNewDesign("BAB Layout", DesignType.BabDesign, 1, "", False))
            For Each name In If(y = 2024, {"BAB 2024"}, {"BAB Ist", "BAB Plan"})
                Dim bab = d.Babs.AddNew()
                bab.Name = name
                bab.Periodicity = Periodicity.Monthly
                ' Every BAB is calculated for Month01 to Month03.
                bab.CalculatedPeriods = Periods.Month01 Or Periods.Month02 Or Periods.Month03
                bab.EndEdit()
                Assert.True(d.Babs.Save())
            Next
        Next
        Return app
    End Function

    ''' <summary>Puts the control on a shown form, as the host does, and hands it to the test.</summary>
    Private Shared Sub OnForm(Of T As Control)(ctrl As T, test As Action(Of T))
        Using form As New Form With {.Width = 800, .Height = 500}
            ctrl.Dock = DockStyle.Fill
            form.Controls.Add(ctrl)
            form.Show()
            ' Processes pending messages so the shown form and its control are laid out before the
            ' test touches them.
            System.Windows.Forms.Application.DoEvents()
            test(ctrl)
        End Using
    End Sub

    Private Shared Function Ids(nodes As DesignNodes) As String
        ' Space-joined ids, so a list of nodes can be compared as one string or split back into
        ' ids.
        Return String.Join(" ", nodes.Cast(Of DesignNode)().Select(Function(n) n.Id))
    End Function

    ''' <summary>Clicks the middle of the grid's cell as the user's mouse does.</summary>
    Private Shared Sub ClickCell(grid As DataGridView, column As Integer, row As Integer)
        ' The display rectangle is in the grid's client coordinates, the same ones the grid's
        ' mouse handlers receive.
        Dim bounds = grid.GetCellDisplayRectangle(column, row, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2, 0)
        ' Down, up, then click: the order a real left click produces.
        For Each method In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            Raise(grid, method, e)
        Next
    End Sub

    ''' <summary>Picks the entry at that index in the combo of the grid's cell, as the user does, and leaves the cell.</summary>
    Private Shared Sub PickInCell(grid As DataGridView, column As Integer, row As Integer, index As Integer)
        ' The grid edits on entering a cell.
        grid.CurrentCell = grid.Rows(row).Cells(column)
        ' The editing control exists only while the cell is in edit mode, and is a ComboBox only
        ' in a combo column.
        DirectCast(grid.EditingControl, ComboBox).SelectedIndex = index
        ' EndEdit commits the choice to the bound row, and the assert shows the cell has left edit
        ' mode.
        grid.EndEdit()
        Assert.False(grid.IsCurrentCellInEditMode)
    End Sub

#End Region

#Region "One test per job"

    <Fact>
    Public Sub ControlBabsSelectsABab()
        Dim app = NewData()
        OnForm(New ControlBabs(), Sub(c)
                                       c.Babs = app.Babs
                                       ' Index 1 of the 2025 BABs is BAB Plan.
                                       c.SelectedBAB = app.Babs(1)
                                       Assert.Equal("BAB Plan", c.SelectedBAB.Name)
                                   End Sub)
    End Sub

    <Fact>
    Public Sub ControlBabsDiffTabsRestoresBabsAcrossYearsWithPeriods()
        Dim app = NewData()
        Dim plan = app.Babs(1)
        ' A stored selection naming Plan's key and the number of Month02; the asserts show it read
        ' back as Plan with those periods.
        Dim doc = $"<BV s=""true"" k=""{plan.Key}"" p=""{CInt(Periods.Month02)}"" /></BS>"
        Dim saved As String = Nothing
        OnForm(New ControlBabsDiffTabs(), Sub(c)
                                              c.oboApp = app
                                              c.DocProperty = doc
                                              ' The stored text is handed over before Bab, the
                                              ' order every test in this file keeps.
                                              c.Bab = app.Babs(0)
                                              ' Only Plan is selected, so the stored selection
                                              ' takes the place of the master BAB set through Bab.
                                              Dim selected = c.SelectedBabs.Cast(Of BabViewModel)().Single()
                                              Assert.StartsWith("BAB Plan", selected.Description)
                                              Assert.Equal(app.BusinessYearNr, selected.BusinessYearNr)
                                              ' Periods come back as the numeric value of the
                                              ' flags, as text.
                                              Assert.Equal(CStr(CInt(Periods.Month02)), selected.Periods)
                                              Assert.Equal("", c.ErrorText)
                                              ' The text the control writes back is fed to a new
                                              ' control below, which must restore Plan's key from
                                              ' it.
                                              saved = c.DocProperty
                                          End Sub)
        OnForm(New ControlBabsDiffTabs(), Sub(c)
                                              c.oboApp = app
                                              c.DocProperty = saved
                                              c.Bab = app.Babs(0)
                                              Assert.Equal(plan.Key, c.SelectedBabs.Cast(Of BabViewModel)().Single().BabKey)
                                          End Sub)
    End Sub

    <Fact>
    Public Sub ControlDiffTabsRestoresNodesAndDifferences()
        Dim app = NewData()
        ' Both passes use the columns of the first design, so the restored selection is compared
        ' against the same list.
        Dim columns = app.Designs(0).Columns
        Dim saved As String = Nothing, savedDiff As String = Nothing
        OnForm(New ControlDiffTabs(), Sub(c)
                                          c.OboApp = app
                                          ' The first two columns are ticked when no stored node
                                          ' selection is given.
                                          c.StartupCheckedItems = 2
                                          ' One difference definition, whose caption Abw and type
                                          ' DiffPerc the asserts read back.
                                          c.DiffDocProperty = "<DF a=""true"" c=""Abw"" d=""DiffPerc"" p=""1"" cf=""2"" ct=""3"" /></DiffDefinitions>"
                                          c.DesignNodes = columns
                                          Assert.Equal(Ids(columns).Split(" "c).Take(2), Ids(c.SelectedDesignNodes).Split(" "c))
                                          Assert.Equal("Abw", c.DiffCollection(0).Caption)
                                          ' Each return to the selection tab leaves room for the one difference, and no less.
                                          c.MaxCheckedItems = 5
                                          ' Selection and difference tabs alternate twice; with
                                          ' one definition the limit goes from 5 to 4 and stays
                                          ' there instead of dropping to 3.
                                          For Each index In {1, 0, 1, 0}
                                              Find(Of TabControl)(c, "ctrlTab").SelectedIndex = index
                                          Next
                                          Assert.Equal(4, c.MaxCheckedItems)
                                          saved = c.DocProperty
                                          savedDiff = c.DiffDocProperty
                                      End Sub)
        OnForm(New ControlDiffTabs(), Sub(c)
                                          c.OboApp = app
                                          ' Restoring from the saved texts alone gives the same
                                          ' two columns, the DiffPerc type and an unchanged
                                          ' difference text.
                                          c.DocProperty = saved
                                          c.DiffDocProperty = savedDiff
                                          c.DesignNodes = columns
                                          Assert.Equal(Ids(columns).Split(" "c).Take(2), Ids(c.SelectedDesignNodes).Split(" "c))
                                          Assert.Equal(DiffTypes.DiffPerc, c.DiffCollection(0).DiffType)
                                          Assert.Equal(savedDiff, c.DiffDocProperty)
                                      End Sub)
    End Sub

    <Fact>
    Public Sub ControlSelNodesKeepsTheOrderOfTheTotalsAndSkipsTheDiffEntries()
        Dim app = NewData()
        OnForm(New ControlSelNodes(), Sub(c)
                                          c.OboApp = app
                                          ' Comma-separated ids with a trailing comma; the
                                          ' selection keeps this order, and the text is written
                                          ' back unchanged.
                                          c.DocProperty = "abg,tot1,"
                                          c.Design = app.Designs(0)
                                          ' The offered nodes are the Total columns and abg, ub.
                                          Assert.Equal({"abg", "tot1", "tot2", "ub"}, Ids(c.DesignNodes).Split(" "c).OrderBy(Function(i) i))
                                          Assert.Equal("abg tot1", Ids(c.SelectedDesignNodes))
                                          Assert.Equal("abg,tot1,", c.DocProperty)
                                      End Sub)
    End Sub

    <Fact>
    Public Sub ControlDesignNodesSelectsInTheTreeAndInAFilteredFlatList()
        Dim app = NewData()
        Dim d = app.Designs(0)
        OnForm(New ControlDesignNodes(), Sub(c)
                                             c.OboApp = app
                                             c.IsTree = True
                                             c.DesignNodes = d.Nodes
                                             ' kar is a child of ver, so the selection works below
                                             ' the tree's top level.
                                             Dim kar = d.Nodes.Cast(Of DesignNode)().Single(Function(n) n.Id = "ver").Nodes.ItemById("kar")
                                             c.SelectedDesignNode = kar
                                             Assert.Same(kar, c.SelectedDesignNode)
                                         End Sub)
        OnForm(New ControlDesignNodes(), Sub(c)
                                             c.OboApp = app
                                             ' The filter is set before the nodes and applied when
                                             ' they arrive: the list then holds one node fewer,
                                             ' without kar.
                                             c.Filter = "Id <> ""kar"""
                                             c.EmptyValue = "(keine)"
                                             c.DesignNodes = d.Rows
                                             Assert.Equal(d.Rows.Count - 1, c.DesignNodes.Count)
                                             Assert.DoesNotContain("kar", Ids(c.DesignNodes).Split(" "c))
                                             c.SelectedDesignNode = c.DesignNodes(1)
                                             Assert.Equal(c.DesignNodes(1).Id, c.SelectedDesignNode.Id)
                                             ' Setting Nothing clears the selection instead of
                                             ' keeping the last node.
                                             c.SelectedDesignNode = Nothing
                                             Assert.Null(c.SelectedDesignNode)
                                             ' A new filter starts again from all the nodes given.
                                             c.Filter = "Id <> ""tot1"""
                                             Assert.Contains("kar", Ids(c.DesignNodes).Split(" "c))
                                         End Sub)
    End Sub

    <Fact>
    Public Sub ControlDesNodesFromToGivesTheRange()
        Dim app = NewData()
        Dim rows = app.Designs(0).Rows
        OnForm(New ControlDesNodesFromTo(), Sub(c)
                                                c.OboApp = app
                                                c.DesNds = rows
                                                ' From entry 1 to entry 3 of the two lists gives
                                                ' rows 1, 2 and 3 of the design, both ends included.
                                                c.SelDesNdFrom = c.DesNdsFrom(1)
                                                c.SelDesNdTo = c.DesNdsTo(3)
                                                Assert.Equal(String.Join(" ", Ids(rows).Split(" "c).Skip(1).Take(3)), Ids(c.SelectedDesNds))
                                            End Sub)
    End Sub

    <Fact>
    Public Sub ClientsYearsAndViewsAreChosen()
        Dim app = NewData()
        OnForm(New ControlClients(), Sub(c)
                                         c.Clients = app.Clients
                                         c.SelectedClient = app.SelectedClient
                                         Assert.Equal("Test AG", c.SelectedClient.Name)
                                     End Sub)
        OnForm(New ControlBusinessYears(), Sub(c)
                                               c.BusinessYears = app.SelectedClient.BusinessYears
                                               c.SelectedBusinessYear = app.SelectedClient.BusinessYears(1)
                                               Assert.Equal(app.SelectedClient.BusinessYears(1).Id, c.SelectedBusinessYear.Id)
                                           End Sub)
        OnForm(New ControlDesignViews(), Sub(c)
                                             c.DesignViews = app.DesignViews
                                             c.SelectedView = app.DesignViews(0)
                                             Assert.Same(app.DesignViews(0), c.SelectedView)
                                         End Sub)
    End Sub

    <Fact>
    Public Sub ControlPeriodsGivesTheSelectedPeriods()
        Dim calculated = Periods.Month01 Or Periods.Month02 Or Periods.Month03 Or Periods.Month04
        OnForm(New ControlPeriods(), Sub(c)
                                         ' Checkbox mode returns exactly the ticked periods:
                                         ' Month02 and Month03.
                                         c.Init(calculated, Periods.Month02 Or Periods.Month03, CtrlPeriodsMaskType.Checkboxes)
                                         Assert.Equal(Periods.Month02 Or Periods.Month03, c.SelectedPeriods)
                                         ' From-to mode fills the gap: Month02 and Month04 as the
                                         ' ends give Month02, Month03 and Month04.
                                         c.Init(calculated, Periods.Month02 Or Periods.Month04, CtrlPeriodsMaskType.FromToComboboxes)
                                         Assert.Equal(Periods.Month02 Or Periods.Month03 Or Periods.Month04, c.SelectedPeriods)
                                         Assert.Equal(Periods.Month02, c.FirstSelectedPeriod)
                                         Assert.Equal(Periods.Month04, c.LastSelectedPeriod)
                                         ' The space key ticks a row without changing the selected index; the list counts only in checkbox mode.
                                         Dim list = Find(Of CheckedListBox)(c, "lstPeriods")
                                         Raise(list, "OnKeyUp", New KeyEventArgs(Keys.Space))
                                         Assert.Equal(Periods.Month02 Or Periods.Month03 Or Periods.Month04, c.SelectedPeriods)
                                         c.Init(calculated, Periods.Month02, CtrlPeriodsMaskType.Checkboxes)
                                         ' Item 0 is Month01; on the key up it joins Month02.
                                         list.SetItemChecked(0, True)
                                         Raise(list, "OnKeyUp", New KeyEventArgs(Keys.Space))
                                         Assert.Equal(Periods.Month01 Or Periods.Month02, c.SelectedPeriods)
                                     End Sub)
        ' With 1 April 2025 passed in, the second quarter runs 1 July to 30 September, so quarters
        ' are counted from that date.
        Assert.Equal(#7/1/2025#, ControlPeriods.GetPeriodBegin(#4/1/2025#, Periods.Quarter2))
        Assert.Equal(#9/30/2025#, ControlPeriods.GetPeriodEnd(#4/1/2025#, Periods.Quarter2))
    End Sub

    <Fact>
    Public Sub UpdateAndErrorPanelsInCollapsibleSections()
        Dim update As New ControlUpdate()
        Dim errorPanel As New ControlError()
        Dim fired = 0
        AddHandler update.UpdateFired, Sub() fired += 1
        OnForm(New ControlCollapsible(), Sub(c)
                                             ' The checkbox is added ticked and is read back by
                                             ' its caption.
                                             update.AddCheckbox("Nullzeilen", True)
                                             errorPanel.Exception = New InvalidOperationException("Verbindung fehlt")
                                             c.AddSection(New CollapsingControlsSection("Aktualisieren", update))
                                             c.AddSection(New CollapsingControlsSection("Fehler", errorPanel))
                                             Assert.True(c.Contains(update) AndAlso c.Contains(errorPanel))
                                             Assert.True(update.IsCheckboxChecked("Nullzeilen"))
                                             ' Found by name among the update panel's children;
                                             ' one click raises UpdateFired once.
                                             update.Controls.Find("cmdUpdate", True).Cast(Of Button)().Single().PerformClick()
                                             Assert.Equal(1, fired)
                                         End Sub)
    End Sub

    <Fact>
    Public Sub TextsAndDifferenceDefinitionsForTheHost()
        ' GetInstance gives the shared resource; an added text is read back by its key, and a
        ' built-in key already has text.
        Dim resource = XlsResource.GetInstance()
        resource.Add("Titel", "Vergleich")
        Assert.Equal("Vergleich", resource("Titel"))
        Assert.False(String.IsNullOrEmpty(resource("ValidatingSelectAColumnTo")))
        Dim app = NewData()
        OnForm(New ControlDiffTabs(), Sub(c)
                                          c.OboApp = app
                                          ' The second definition lacks the ct attribute the first
                                          ' has; it is left out of DiffCollection and the error
                                          ' text carries the select-a-column message.
                                          c.DiffDocProperty = "<DF a=""true"" c=""Gut"" p=""1"" cf=""2"" ct=""3"" /><DF a=""true"" c=""Ohne"" p=""1"" cf=""2"" /></DiffDefinitions>"
                                          c.DesignNodes = app.Designs(0).Columns
                                          Dim diffs As IDiffDefinitions = c.DiffCollection
                                          Assert.Equal(1, diffs.Count)
                                          Assert.Equal("Gut", diffs(0).Caption)
                                          ' The definitions hold the same resource instance.
                                          Assert.Same(resource, diffs.Resource)
                                          Assert.Contains(resource("ValidatingSelectAColumnTo"), c.ErrorText)
                                      End Sub)
        ' A caption clash flags both rows, and a rename that ends it frees both.
        OnForm(New ControlDiffTabs(), Sub(c)
                                          c.OboApp = app
                                          c.DiffDocProperty = "<DF a=""true"" c=""A"" p=""1"" cf=""2"" ct=""3"" /><DF a=""true"" c=""B"" p=""1"" cf=""2"" ct=""3"" /></DiffDefinitions>"
                                          c.DesignNodes = app.Designs(0).Columns
                                          ' rows keeps the collection read before the clash, so
                                          ' both definitions stay reachable after DiffCollection
                                          ' has dropped them.
                                          Dim rows = c.DiffCollection
                                          ' Renaming B to A makes both invalid; renaming A to C
                                          ' then ends the clash, both count again and the error
                                          ' text no longer names A.
                                          rows(1).Caption = "A"
                                          Assert.Equal(0, c.DiffCollection.Count)
                                          rows(0).Caption = "C"
                                          Assert.Equal(2, c.DiffCollection.Count)
                                          Assert.DoesNotContain("""A""", c.ErrorText)
                                      End Sub)
    End Sub

#End Region

#Region "Faults mended"

    ''' <summary>Mono writes the serializer's namespaces in another order: the stored value keeps its declaration and must still restore, with the difference flags.</summary>
    <Fact>
    Public Sub SelNodesDiffDocPropertyWithItsDeclarationRestoresTheDiffFlags()
        Dim app = NewData()
        Dim columns = app.Designs(0).Columns
        ' The stored value carries an XML declaration and namespace declarations and lists tot2
        ' before tot1; the asserts expect tot2, stored with v, in SelectedDiff and tot1, stored
        ' with p, in SelectedDiffPerc.
        Dim doc = "<?xml version=""1.0"" encoding=""utf-16""?><NDS xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">" &
                  "<SN s=""true"" id=""tot2"" v=""true"" /><SN s=""true"" id=""tot1"" p=""true"" /></NDS>"
        OnForm(New ControlSelNodesDiff(), Sub(c)
                                              c.OboApp = app
                                              ' without nodes: nothing selected and the zero-nodes error
                                              Assert.Empty(c.SelectedDesignNodes)
                                              Assert.Empty(c.SelectedDiff)
                                              Assert.Empty(c.SelectedDiffPerc)
                                              Assert.False(String.IsNullOrEmpty(c.ErrorText))
                                              ' The difference columns are made visible before the
                                              ' stored text and the nodes are given.
                                              c.DiffColumnsVisible = True
                                              c.DocProperty = doc
                                              c.DesignNodes = columns
                                              ' The nodes come back in the stored order, tot2 then
                                              ' tot1.
                                              Assert.Equal("tot2 tot1", Ids(c.SelectedDesignNodes))
                                              Assert.Equal("tot2", Ids(c.SelectedDiff))
                                              Assert.Equal("tot1", Ids(c.SelectedDiffPerc))
                                          End Sub)
    End Sub

    ''' <summary>A stored selection naming a BAB that no longer exists keeps the others, those of another year too.</summary>
    <Fact>
    Public Sub BabsDocPropertyDropsBabsThatNoLongerExist()
        Dim app = NewData()
        Dim current = app.BusinessYearNr
        ' Switches to the other year just long enough to take the key of its first BAB, then back
        ' to the current year.
        app.SetBusinessYear(app.SelectedClient.BusinessYears.Cast(Of BusinessYear)().First(Function(y) y.Id <> current).Id)
        Dim otherYear = app.Babs(0).Key
        app.SetBusinessYear(current)
        ' Three keys: one that matches no BAB, one from the other year and one from the current
        ' year; only the first is dropped.
        Dim doc = $"<BV s=""true"" k=""gone"" /><BV s=""true"" k=""{otherYear}"" /><BV s=""true"" k=""{app.Babs(0).Key}"" /></BS>"
        OnForm(New ControlBabsDiffTabs(), Sub(c)
                                              c.oboApp = app
                                              c.DocProperty = doc
                                              ' The master is Babs(1), which the stored text does
                                              ' not name, and it is not added: the result holds
                                              ' exactly the two surviving keys.
                                              c.Bab = app.Babs(1)
                                              Dim keys = c.SelectedBabs.Cast(Of BabViewModel)().Select(Function(b) b.BabKey).ToList()
                                              Assert.Equal(2, keys.Count)
                                              Assert.Contains(otherYear, keys)
                                              Assert.Contains(app.Babs(0).Key, keys)
                                          End Sub)
    End Sub

    ''' <summary>A value difference is the default of its attribute: it is left out of the stored text and read back as a value difference.</summary>
    <Fact>
    Public Sub ValueDifferenceIsStoredWithoutItsTypeAndReadBack()
        Dim app = NewData()
        OnForm(New ControlDiffTabs(), Sub(c)
                                          c.OboApp = app
                                          c.DiffDocProperty = "<DF a=""true"" c=""Abw"" p=""1"" cf=""2"" ct=""3"" /></DiffDefinitions>"
                                          c.DesignNodes = app.Designs(0).Columns
                                          ' No d attribute is given, so the type falls back to
                                          ' DiffValue; writing it back leaves d out again.
                                          Assert.Equal(DiffTypes.DiffValue, c.DiffCollection(0).DiffType)
                                          Assert.DoesNotContain(" d=", c.DiffDocProperty)
                                      End Sub)
    End Sub

    <Fact>
    Public Sub BabsListStartsWithTheMasterBabTickedWithoutASavedSelection()
        Dim app = NewData()
        OnForm(New ControlBabsDiffTabs(), Sub(c)
                                              c.oboApp = app
                                              ' No stored text is given, so the master alone is
                                              ' ticked.
                                              c.Bab = app.Babs(0)
                                              Assert.Equal({app.Babs(0).Key}, c.SelectedBabs.Cast(Of BabViewModel)().Select(Function(b) b.BabKey))
                                          End Sub)
    End Sub

    <Fact>
    Public Sub TickingABabInTheThirdRowMovesItUpUnderTheTickedOnes()
        Dim app = NewData()
        OnForm(New ControlBabsDiffTabs(), Sub(c)
                                              c.oboApp = app
                                              c.Bab = app.Babs(0)
                                              Dim babs = Find(Of DataGridView)(c, "dgvBabs")
                                              ' The key is read before the click, since ticking
                                              ' moves the row.
                                              Dim third = CType(babs.Rows(2).DataBoundItem, BabViewModel).BabKey

                                              ' Column 0 holds the tick box.
                                              ClickCell(babs, 0, 2)

                                              ' The master stays first and the newly ticked BAB
                                              ' follows it.
                                              Assert.Equal({app.Babs(0).Key, third}, c.SelectedBabs.Cast(Of BabViewModel)().Select(Function(b) b.BabKey))
                                          End Sub)
    End Sub

    <Fact>
    Public Sub TickingARowsBoxTicksThatRowAlone()
        Dim app = NewData()
        Dim columns = app.Designs(0).Columns
        OnForm(New ControlSelNodesDiff(), Sub(c)
                                              c.OboApp = app
                                              ' No stored selection is given, so the click alone
                                              ' decides what is selected.
                                              c.DesignNodes = columns
                                              Dim nodes = Find(Of DataGridView)(c, "dgvDesignNodes")
                                              Dim fifth = CType(nodes.Rows(4).DataBoundItem, DesignNodeViewModel).DesignNodeId

                                              ClickCell(nodes, 0, 4)

                                              ' Only the clicked row's node is selected.
                                              Assert.Equal(fifth, Ids(c.SelectedDesignNodes))
                                          End Sub)
    End Sub

    <Fact>
    Public Sub DifferenceColumnIsEnteredInTheGridAndHandedBack()
        Dim app = NewData()
        OnForm(New ControlDiffTabs(), Sub(c)
                                          c.OboApp = app
                                          c.StartupCheckedItems = 2
                                          c.DesignNodes = app.Designs(0).Columns
                                          ' Tab 1 holds the difference grid; ticking cell 0 of row
                                          ' 0 makes that row a definition.
                                          Find(Of TabControl)(c, "ctrlTab").SelectedIndex = 1
                                          Dim diffs = Find(Of DataGridView)(c, "dgvDiff")
                                          diffs.Rows(0).Cells(0).Value = True

                                          ' Columns 2 to 5 hold the type, the position and the two
                                          ' columns, as the assertion's order shows; index 1 picks
                                          ' DiffPerc, and for the other three the index picked is
                                          ' the number stored.
                                          PickInCell(diffs, 2, 0, 1)
                                          PickInCell(diffs, 3, 0, 1)
                                          PickInCell(diffs, 4, 0, 2)
                                          PickInCell(diffs, 5, 0, 3)

                                          ' Exactly one definition results from the single edited
                                          ' row.
                                          Dim diff = c.DiffCollection.Cast(Of DiffDefinition)().Single()
                                          Assert.Equal({"DiffPerc", "1", "2", "3"}, {diff.DiffType.ToString(), CStr(diff.Position), CStr(diff.ColumnFrom), CStr(diff.ColumnTo)})
                                      End Sub)
    End Sub

#End Region

End Class
