Imports System.ComponentModel
Imports System.Data
Imports System.Globalization
Imports Ixtelix.Obolus.Api

''' <summary>
''' Designs, BABs, budgets and performance data, on the client and year chosen with -c/-y.
''' </summary>
Module DesignCommands

#Region "Designs"

    ''' <summary>newdesign name type [allocations] [source]: IApplication.CreateNewDesign (type BabDesign, BudgetDesign or BabBudgetDesign), then shows the design.</summary>
    Function NewDesign(args As String()) As Integer
        ' Each command opens its own session and reads or changes the client and business year
        ' chosen with -c/-y.
        Dim app = ApiSession.Open()
        Dim api As IApplication = app
        ' Name and type are required. If they are missing, the args lookup throws before anything
        ' is created. Allocations default to 0 and source to an empty string. The trailing False
        ' is passed unchanged to CreateNewDesign.
        Dim id = api.CreateNewDesign(args(0), ParseEnum(Of DesignType)(args(1)), If(args.Length > 2, CInt(args(2)), 0), If(args.Length > 3, args(3), ""), False)
        Console.WriteLine("design id: " & id)
        ' A returned id of 0 or less counts as failure. The id is printed, no design is shown, and
        ' the command exits with 1. A positive id is looked up again in app.Designs so the stored
        ' design can be printed.
        If id > 0 Then PrintDesign(app.Designs.ItemById(id))
        Return If(id > 0, 0, 1)
    End Function

    ''' <summary>copydesign designId newName type: Design.Copy, then shows the copy.</summary>
    Function CopyDesign(args As String()) As Integer
        Dim app = ApiSession.Open()
        ' The copy gets the new name and the parsed DesignType. The source design is resolved
        ' first, so an unknown design id fails before anything is copied.
        Dim copy = GetDesign(app, args(0)).Copy(args(1), ParseEnum(Of DesignType)(args(2)))
        Console.WriteLine("design id: " & copy.Id)
        PrintDesign(copy)
        Return 0
    End Function

    ''' <summary>design [designId]: lists the designs, or shows one design's rows, columns, totals and views.</summary>
    Function ShowDesign(args As String()) As Integer
        Dim app = ApiSession.Open()
        ' With no arguments every design is listed; otherwise only the given one is printed in
        ' full.
        If args.Length = 0 Then
            For Each d As Design In app.Designs
                ' Prints one tab-separated line per design with its source and its row, column and
                ' view counts.
                Console.WriteLine($"{d.Id}{vbTab}{d}{vbTab}source {d.Source}{vbTab}rows {d.Rows.Count}{vbTab}columns {d.Columns.Count}{vbTab}views {d.Views.Count}")
            Next
        Else
            PrintDesign(GetDesign(app, args(0)))
        End If
        Return 0
    End Function

#End Region

#Region "Design tree"

    ''' <summary>node designId parentId id name type subType: Design.CreateNode (a node of type PerformanceData takes the id pfd + type id).</summary>
    Function AddNode(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim d = GetDesign(app, args(0))
        ' Arguments are taken out of order: args(2) is the new node's id, args(3) its name, and
        ' args(1) the parent. The parent is resolved by GetNode, which throws ArgumentException
        ' for an unknown id. Type and subtype must parse as DesignNodeTypes and
        ' DesignNodeSubTypes.
        Dim node = Design.CreateNode(d, args(2), args(3), GetNode(d, args(1)), ParseEnum(Of DesignNodeTypes)(args(4)), ParseEnum(Of DesignNodeSubTypes)(args(5)))
        Console.WriteLine($"node: {node} (parent {node.ParentId}, level {node.Level}, order {node.Order})")
        Return 0
    End Function

    ''' <summary>total designId totalId (+nodeId|-nodeId)... [formula=text]: adds total definitions and sets the total's formula.</summary>
    Function SetTotal(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim d = GetDesign(app, args(0))
        ' The node's Object must be a Total. CType on any other object throws
        ' InvalidCastException, so the node id has to name a total node.
        Dim total = CType(GetNode(d, args(1)).Object, Total)
        For Each arg In args.Skip(2)
            ' The prefix is matched case-insensitively. Substring(8) drops the eight characters of
            ' "formula=", so "Formula=a+b" stores "a+b".
            If arg.StartsWith("formula=", StringComparison.OrdinalIgnoreCase) Then
                total.Formula.Formula = arg.Substring(8)
                total.Formula.EndEdit()
                ' The formula is saved each time a formula= argument appears, while the
                ' definitions are saved only once, after the loop.
                Console.WriteLine("formula saved: " & total.Formula.Save(False))
            Else
                ' The first character is the sign and the rest is the node id. "-200" adds node
                ' 200 with Minus. Any other first character, not only "+", gives Plus: "x12" adds
                ' node 12 with Plus. An unknown node id throws before anything is added.
                total.Definitions.Add(GetNode(d, arg.Substring(1)), If(arg.StartsWith("-"), [Operator].Minus, [Operator].Plus), TotalDefinitionType.TotalNormally)
            End If
        Next
        ' All definitions added in the loop go out in this one Save; its result is printed.
        Console.WriteLine("definitions saved: " & total.Definitions.Save(False))
        PrintDesign(d)
        Return 0
    End Function

    ''' <summary>format designId nodeId [Property=value]...: sets the node's Format (Bold, Italic, Underline, FontSize, FontType, BackColorId, FontColorId, Border*) and shows it.</summary>
    Function SetFormat(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim node = GetNode(GetDesign(app, args(0)), args(1))
        ' Each remaining Name=value argument is converted through the property's type converter
        ' and set on the node's Format.
        SetProperties(node.Format, args.Skip(2))
        node.EndEdit()
        ' EndEdit always runs, but Save is called only when at least one property was given.
        ' Calling with just design and node ids shows the format without writing.
        If args.Length > 2 Then Console.WriteLine("saved: " & node.Save(False))
        Dim f = node.Format
        Console.WriteLine($"{node}: Bold={f.Bold} Italic={f.Italic} Underline={f.Underline} FontSize={f.FontSize} FontType={f.FontType} BackColorId={f.BackColorId} FontColorId={f.FontColorId} Borders={f.BorderLeft}/{f.BorderTop}/{f.BorderRight}/{f.BorderBottom}")
        Return 0
    End Function

    ''' <summary>globalformat [Format.Property=value]...: stores global BAB format values of the client (e.g. HorizAccount.Active=1) and shows GlobalBABFormats.</summary>
    Function GlobalFormat(args As String()) As Integer
        Dim app = ApiSession.Open()
        For Each arg In args
            Dim pair = arg.Split({"="c}, 2)
            ' Split with a limit of 2 keeps any further "=" in the value. An argument without "="
            ' yields one element, and pair(1) then throws IndexOutOfRangeException.
            app.Settings.SetFormatValue(pair(0), pair(1))
        Next
        ' All values set in the loop are stored by a single Save of the settings.
        If args.Length > 0 Then Console.WriteLine("saved: " & app.Settings.Save(False))
        Dim formats = app.GlobalBABFormats
        ' Lists every property of GlobalBABFormats through TypeDescriptor, so a property added
        ' there shows up here without any change to this code.
        For Each prop As PropertyDescriptor In TypeDescriptor.GetProperties(formats)
            Dim value = prop.GetValue(formats)
            ' A GlobalFormatColorMinus is printed field by field; a GlobalFormatActive also shows
            ' its Active flag. Any other value uses its ToString.
            If TypeOf value Is GlobalFormatColorMinus Then
                Dim f = DirectCast(value, GlobalFormatColorMinus)
                Dim active = If(TypeOf f Is GlobalFormatActive, $"Active={DirectCast(f, GlobalFormatActive).Active} ", "")
                Console.WriteLine($"{prop.Name}: {active}Bold={f.Bold} Italic={f.Italic} Underline={f.Underline} FontType={f.FontType}")
            Else
                Console.WriteLine($"{prop.Name}: {value}")
            End If
        Next
        Return 0
    End Function

    ''' <summary>view designId name [hiddenNodeId]...: adds a design view (or takes the one of that name) and hides the nodes given in it.</summary>
    Function AddView(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim d = GetDesign(app, args(0))
        ' An existing view with that name is reused. Only a newly added view is named, ended and
        ' saved here.
        Dim view = d.Views.FindByName(args(1))
        If view Is Nothing Then
            view = d.Views.AddNew()
            view.Name = args(1)
            view.EndEdit()
            Console.WriteLine("saved: " & d.Views.Save(False))
        End If
        For Each id In args.Skip(2)
            ' Searches the view's rows first, then its columns, and takes the first node with that
            ' id. An id not found there stops the command with ArgumentException. Nodes hidden
            ' earlier in the loop stay hidden.
            Dim node = view.Rows.Concat(view.Columns).FirstOrDefault(Function(n) n.Id = id)
            If node Is Nothing Then Throw New ArgumentException("no visible node " & id & " in view " & view.Name)
            node.Visible = False
            ' Each hidden node is saved on its own, so hiding stops partway if a later id is
            ' missing.
            Console.WriteLine($"hidden {id}: {node.Save(False)}")
        Next
        Console.WriteLine($"view {view.Id} {view.Name}")
        Console.WriteLine("  rows: " & String.Join(" ", view.Rows.Select(Function(n) n.Id)))
        Console.WriteLine("  columns: " & String.Join(" ", view.Columns.Select(Function(n) n.Id)))
        Return 0
    End Function

#End Region

#Region "BAB, copy into budget"

    ''' <summary>newbab designId name [periodicity] [calculatedPeriods]: adds a BAB of the design; its calculated periods default to all of the year's periods.</summary>
    Function NewBab(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim d = GetDesign(app, args(0))
        Dim bab = d.Babs.AddNew()
        bab.Name = args(1)
        ' Only a BudgetDesign gets BabTypes.Budget; BabDesign and BabBudgetDesign both get
        ' BabTypes.Bab.
        bab.Type = If(d.Type = DesignType.BudgetDesign, BabTypes.Budget, BabTypes.Bab)
        ' Periodicity must be set before the next line, which uses it to pick the default
        ' calculated periods. It defaults to Monthly.
        bab.Periodicity = If(args.Length > 2, ParseEnum(Of Periodicity)(args(2)), Periodicity.Monthly)
        ' Without a fourth argument, the BAB calculates every period the selected business year
        ' offers for that periodicity.
        bab.CalculatedPeriods = If(args.Length > 3, ParseEnum(Of Periods)(args(3)), app.SelectedBusinessYear.GetAvailablePeriods(bab.Periodicity))
        bab.Created = Now
        bab.LastModified = Now
        bab.EndEdit()
        ' The save result is printed together with FirstError, which carries the message when the
        ' save fails.
        Console.WriteLine("saved: " & d.Babs.Save(False) & " " & d.Babs.FirstError)
        Console.WriteLine($"bab {bab.Id} {bab.Name}: design {bab.DesignId}, {bab.Periodicity}, calculated {bab.CalculatedPeriodsString}")
        Return 0
    End Function

    ''' <summary>babvalue babId rowId columnId periods value: writes a BAB cell through BabDataValue.Value (periods e.g. Month01 or Quarter1).</summary>
    Function BabValue(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim bab = GetBab(app, args(0))
        ' An existing cell for the row and column ids is reused. Otherwise a new one is added and
        ' its nodes are resolved from the BAB's design; an unknown id throws ArgumentException.
        Dim cell = bab.BabData.ItemByRowCol(args(1), args(2))
        If cell Is Nothing Then
            cell = bab.BabData.AddNew()
            cell.Row = GetNode(bab.Design, args(1))
            cell.Column = GetNode(bab.Design, args(2))
        End If
        ' Val reads the value with "." as the decimal separator whatever the culture and stops at
        ' the first character it cannot read. "12.5" gives 12.5, "12,5" gives 12, and "abc" gives
        ' 0.
        cell.Value(ParseEnum(Of Periods)(args(3))) = Val(args(4))
        cell.EndEdit()
        Console.WriteLine("saved: " & bab.BabData.Save(False) & " " & bab.BabData.FirstError)
        PrintCell(cell)
        Return 0
    End Function

    ''' <summary>bab babId periods [view] [trans]: Bab.GetBab for the periods (e.g. Month01,Month02) in the view (default the first), as rows and columns.</summary>
    Function ShowBab(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim bab = GetBab(app, args(0))
        ' A third argument other than "trans" names the view. Without it, or when it is "trans",
        ' the design's first view is used. For example, "bab 5 Month01 trans" takes view 0 and
        ' transposes it.
        Dim view = If(args.Length > 2 AndAlso args(2) <> "trans", bab.Design.Views.FindByName(args(2)), bab.Design.Views(0))
        ' "trans" switches the last argument on wherever it stands among the arguments.
        Dim table = bab.GetBab(ParseEnum(Of Periods)(args(1)), view, True, args.Contains("trans"))
        ' GetBab returning Nothing exits with 1 and shows which periods the BAB calculates, so the
        ' requested periods can be compared against them.
        If table Is Nothing Then
            Console.WriteLine($"no BAB data (calculated: {bab.CalculatedPeriodsString})")
            Return 1
        End If
        ' The first line is the column names; each row follows, with its values run through
        ' FormatValue.
        Console.WriteLine(String.Join(vbTab, table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
        For Each row As DataRow In table.Rows
            Console.WriteLine(String.Join(vbTab, row.ItemArray.Select(AddressOf FormatValue)))
        Next
        Return 0
    End Function

    ''' <summary>babarray babId periods [view=name|column=id]: the BAB as the 2-D array of GetBABinVariant, GetBABinVariantByView or GetBABInvariantByColumn.</summary>
    Function BabArray(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim bab = GetBab(app, args(0))
        Dim api As IBab = bab
        Dim periods = ParseEnum(Of Periods)(args(1))
        Dim opt = If(args.Length > 2, args(2), "")
        Dim data As Object
        ' Substring(5) and Substring(7) drop the "view=" and "column=" prefixes. Any other third
        ' argument falls through to the plain variant over all columns and rows.
        If opt.StartsWith("view=") Then
            data = api.GetBABinVariantByView(periods, bab.Design.Views.FindByName(opt.Substring(5)), True)
        ElseIf opt.StartsWith("column=") Then
            ' The column variant takes one column node, resolved by GetNode, together with all of
            ' the design's rows.
            data = api.GetBABInvariantByColumn(periods, GetNode(bab.Design, opt.Substring(7)), bab.Design.Rows, True)
        Else
            data = api.GetBABinVariant(periods, bab.Design.Columns, bab.Design.Rows, True)
        End If
        ' Only a two-dimensional Object array is printed. Nothing prints "Nothing", any other
        ' result prints "{}", and both exit with 1.
        Dim cells = TryCast(data, Object(,))
        If cells Is Nothing Then
            Console.WriteLine("no data: " & If(data Is Nothing, "Nothing", "{}"))
            Return 1
        End If
        ' Dimension 0 is the row and dimension 1 the column. Each row becomes one tab-separated
        ' line.
        For r = 0 To cells.GetLength(0) - 1
            Console.WriteLine(String.Join(vbTab, Enumerable.Range(0, cells.GetLength(1)).Select(Function(c) FormatValue(cells(r, c)))))
        Next
        Return 0
    End Function

    ''' <summary>copytobudget babId designId: Bab.CopyValuesToBudget into the budget design, then shows its budget data.</summary>
    Function CopyToBudget(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim target = GetDesign(app, args(1))
        ' The target design is resolved before the BAB, so an unknown design id fails before any
        ' copy. The copy's return value is printed as it comes.
        Console.WriteLine("copied: " & GetBab(app, args(0)).CopyValuesToBudget(target))
        PrintBudget(target)
        Return 0
    End Function

#End Region

#Region "Budget"

    ''' <summary>budgetvalue designId rowId columnId period value: writes a budget value through BudgetDataValue.Value, which spreads it over the finer periods.</summary>
    Function BudgetValue(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim d = GetDesign(app, args(0))
        ' Same lookup-or-add pattern as BabValue, but on the design's budget data and nodes
        ' instead of a BAB's.
        Dim cell = d.BudgetData.ItemByRowCol(args(1), args(2))
        If cell Is Nothing Then
            cell = d.BudgetData.AddNew()
            cell.Row = GetNode(d, args(1))
            cell.Column = GetNode(d, args(2))
        End If
        cell.Value(ParseEnum(Of Periods)(args(3))) = Val(args(4))
        cell.EndEdit()
        Console.WriteLine("saved: " & d.BudgetData.Save(False) & " " & d.BudgetData.FirstError)
        ' The whole budget is printed after the save, so the spread over the finer periods can be
        ' checked.
        PrintBudget(d)
        Return 0
    End Function

    ''' <summary>budget designId [periods]: the design's budget values per month, quarter, semester and year, their details, and GetAccountValue per account.</summary>
    Function ShowBudget(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim d = GetDesign(app, args(0))
        PrintBudget(d)
        ' Periods defaults to Year when no second argument is given.
        Dim periods = If(args.Length > 1, ParseEnum(Of Periods)(args(1)), Ixtelix.Obolus.Api.Periods.Year)
        ' Distinct row ids mean one GetAccountValue line per account, however many columns it has.
        ' Cells 100/A, 100/B and 200/A give lines for 100 and 200.
        For Each rowId In d.BudgetData.Select(Function(v) v.Row.Id).Distinct()
            Console.WriteLine($"GetAccountValue({periods}, {rowId}) = {FormatValue(d.BudgetData.GetAccountValue(periods, rowId))}")
        Next
        Return 0
    End Function

#End Region

#Region "Performance data"

    ''' <summary>pftype name [periodicity] [accountId]...: adds (or changes) a performance-data type, assigns the cost or profit centres given, and lists the types.</summary>
    Function SetPFType(args As String()) As Integer
        Dim app = ApiSession.Open()
        If args.Length > 0 Then
            ' An existing type with that name is changed; otherwise a new one is added and named.
            Dim pfType = app.PFTypes.FindByName(args(0))
            If pfType Is Nothing Then
                pfType = app.PFTypes.AddNew()
                pfType.Name = args(0)
            End If
            ' The periodicity changes only when it is given; a bare name keeps the stored one.
            If args.Length > 1 Then pfType.Period = ParseEnum(Of Periodicity)(args(1))
            pfType.EndEdit()
            ' The type is saved before accounts are assigned. The assignments go out in a second
            ' Save.
            Console.WriteLine("saved: " & app.PFTypes.Save(False) & " " & app.PFTypes.FirstError)
            For Each account As PFTypeAccount In pfType.AllAccountsForAssignment
                ' Ids from args(2) on must match account ids exactly. Matching accounts are only
                ' ever set to assigned, never cleared.
                If args.Skip(2).Contains(account.Id) Then account.IsPFTypeAssigned = True
            Next
            If args.Length > 2 Then Console.WriteLine("assigned: " & app.PFTypes.Save(False))
        End If
        For Each pfType As PFType In app.PFTypes
            Console.WriteLine($"{pfType.Id}{vbTab}{pfType.Name}{vbTab}{pfType.Period}{vbTab}accounts: {String.Join(" ", pfType.Accounts.Cast(Of Account)().Select(Function(a) a.Id))}{vbTab}in a design: {pfType.IsExistsInDesign()}")
        Next
        Return 0
    End Function

    ''' <summary>pfentries type [accountId=v1,v2,...]...: enters values into PFType.DataTableForEntries (one per period, empty clears) and saves them with SaveTableWithEntriesForDataGridView.</summary>
    Function PFEntries(args As String()) As Integer
        Dim app = ApiSession.Open()
        ' The type is looked up by name first, then by numeric id; GetPFType throws if neither
        ' matches.
        Dim pfType = GetPFType(app, args(0))
        Dim table = pfType.DataTableForEntries
        ' The table reference is taken first and filled afterwards. The same table is edited and,
        ' after the later refill, printed.
        pfType.FillDataTableForEntries()
        For Each arg In args.Skip(1)
            Dim pair = arg.Split("="c)
            ' Column 0 holds the account id. First throws InvalidOperationException when no row
            ' has that id.
            Dim row = table.Rows.Cast(Of DataRow)().First(Function(r) CStr(r(0)) = pair(0))
            Dim values = pair(1).Split(","c)
            For i = 0 To values.Length - 1
                ' Period values start at column 2. "4000=1,,3" sets column 2 to 1, clears column 3
                ' with DBNull and sets column 4 to 3. Columns beyond the given values are left as
                ' they were.
                row(i + 2) = If(values(i) = "", CObj(DBNull.Value), Val(values(i)))
            Next
        Next
        ' Saves only when entries were given. The table is then refilled so the output shows what
        ' was stored rather than what was typed.
        If args.Length > 1 Then Console.WriteLine("saved: " & pfType.SaveTableWithEntriesForDataGridView())
        pfType.FillDataTableForEntries()
        Console.WriteLine(String.Join(vbTab, table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
        For Each row As DataRow In table.Rows
            Console.WriteLine(String.Join(vbTab, row.ItemArray.Select(AddressOf FormatValue)))
        Next
        Return 0
    End Function

    ''' <summary>pfperiod type periodicity [remove]: the entries CheckIfExcessEntriesExist finds for a new periodicity; remove deletes them (RemoveExcessEntries) and stores the new periodicity.</summary>
    Function PFPeriod(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim pfType = GetPFType(app, args(0))
        Dim periodicity = ParseEnum(Of Periodicity)(args(1))
        ' Lists the entries the new periodicity would leave without a period; nothing is changed
        ' unless "remove" is given.
        Dim excess = pfType.CheckIfExcessEntriesExist(periodicity, pfType)
        Console.WriteLine($"excess entries for {periodicity}: {excess.Count}")
        For Each entry As PFEntry In excess
            Console.WriteLine($"  {entry} (period {entry.PeriodValue})")
        Next
        ' "remove" may stand anywhere among the arguments.
        If args.Contains("remove") Then
            ' The excess entries are removed before the new periodicity is set and saved, and the
            ' count of entries left is printed after the save.
            pfType.RemoveExcessEntries(excess)
            pfType.Period = periodicity
            pfType.EndEdit()
            Console.WriteLine("saved: " & app.PFTypes.Save(False) & ", entries left: " & pfType.PFEntries.Count)
        End If
        Return 0
    End Function

    ''' <summary>distribute babId: IApplication.DistributePerformanceData, then shows the BAB's performance-data cells.</summary>
    Function Distribute(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim api As IApplication = app
        ' The BAB id must be an integer for CInt. The same argument is then passed to GetBab to
        ' reach the BAB.
        Console.WriteLine("distributed: " & api.DistributePerformanceData(CInt(args(0))))
        Dim bab = GetBab(app, args(0))
        ' The BAB's data is reloaded after the distribution before its cells are printed.
        bab.BabData.Requery()
        For Each cell As BabDataValue In bab.BabData
            ' Only cells whose row is a performance-data node are printed; cells without a row are
            ' skipped.
            If cell.Row IsNot Nothing AndAlso cell.Row.Type = DesignNodeTypes.PerformanceData Then PrintCell(cell)
        Next
        Return 0
    End Function

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Every node lookup in this module throws ArgumentException naming the id and design instead
    ''' of returning Nothing.
    ''' </summary>
    Private Function GetNode(d As Design, id As String) As DesignNode
        Dim node = d.FindNodeById(id)
        If node Is Nothing Then Throw New ArgumentException($"no node {id} in design {d.Id}")
        Return node
    End Function

    Private Function GetPFType(app As Application, nameOrId As String) As PFType
        ' The name is tried first. Val then reads the argument as an id: "7" finds id 7 if no type
        ' is named "7", and a non-numeric name becomes 0.
        Dim pfType = If(app.PFTypes.FindByName(nameOrId), app.PFTypes.ItemById(CInt(Val(nameOrId))))
        If pfType Is Nothing Then Throw New ArgumentException("no performance-data type " & nameOrId)
        Return pfType
    End Function

    ''' <summary>Sets properties given as Name=value through their type converters.</summary>
    Private Sub SetProperties(target As Object, assignments As IEnumerable(Of String))
        ' Find ignores case, so "bold=true" sets Bold. ConvertFromInvariantString parses
        ' culture-independently, e.g. "10.5" for FontSize.
        Dim props = TypeDescriptor.GetProperties(target)
        For Each assignment In assignments
            Dim pair = assignment.Split({"="c}, 2)
            Dim prop = props.Find(pair(0), True)
            ' An unknown property name stops the loop with ArgumentException; properties set
            ' before it keep their new values.
            If prop Is Nothing Then Throw New ArgumentException("no property " & pair(0))
            prop.SetValue(target, prop.Converter.ConvertFromInvariantString(pair(1)))
        Next
    End Sub

    Private Function FormatValue(value As Object) As String
        ' Nothing and DBNull print as "." so tab-separated output keeps one field per value.
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return "."
        ' Doubles show at most two decimals with "." as separator: 1234.567 gives "1234.57", 3.0
        ' gives "3". Other types, Decimal included, use ToString.
        If TypeOf value Is Double Then Return CDbl(value).ToString("0.##", CultureInfo.InvariantCulture)
        Return value.ToString()
    End Function

    ''' <summary>Shows the design's tree from its roots (ver: rows, hor: columns) through DesignNode.Nodes.</summary>
    Private Sub PrintDesign(d As Design)
        Console.WriteLine($"design {d.Id}: {d}")
        ' Each root node heads one orientation: Vertical roots print as rows, the rest as columns.
        For Each root As DesignNode In d.Nodes
            Console.WriteLine(If(root.Orientation = Orientation.Vertical, "rows:", "columns:"))
            PrintNodes(root, 1)
        Next
        Console.WriteLine("views: " & String.Join(", ", d.Views.Cast(Of DesignView)().Select(Function(v) $"{v.Id} {v.Name}")))
    End Sub

    Private Sub PrintNodes(parent As DesignNode, depth As Integer)
        For Each node As DesignNode In parent.Nodes
            Dim text = Space(2 * depth) & node.ToString()
            ' A ViewsString of "1" is left out; any other value is appended as views=.
            If node.ViewsString <> "1" Then text &= $" views={node.ViewsString}"
            Dim total = TryCast(node.Object, Total)
            If total IsNot Nothing Then
                ' Each total lists its definitions as operator sign plus node id, e.g. "+100
                ' -200".
                text &= " = " & String.Join(" ", total.Definitions.Cast(Of TotalDefinition)().Select(Function(t) t.OperatorShort & t.DesignNodeId))
                If total.Formula.Formula <> "" Then text &= " formula " & total.Formula.Formula
            End If
            Console.WriteLine(text)
            ' Recurses into the children one level deeper; the indent grows by two spaces per
            ' level.
            PrintNodes(node, depth + 1)
        Next
    End Sub

    Private Sub PrintCell(cell As BabDataValue)
        ' Months 1 to 12 are turned into monthly Periods values, so every cell prints twelve
        ' fields, "." where empty.
        Dim months = Enumerable.Range(1, 12).Select(Function(m) FormatValue(cell.Value(PeriodicityExtensions.GetPeriodByNumber(Periodicity.Monthly, m))))
        Console.WriteLine($"{cell.RowId}/{cell.ColumnId}: months {String.Join(" ", months)}")
    End Sub

    Private Sub PrintBudget(d As Design)
        ' The periods shown come from the business year selected on the design's Manager.
        Dim year = d.Manager.SelectedBusinessYear
        For Each cell As BudgetDataValue In d.BudgetData
            Dim line = $"{cell.Row.Id}/{cell.Column.Id}:"
            For Each periodicity As Periodicity In {Periodicity.Monthly, Periodicity.Quarterly, Periodicity.Semester, Periodicity.Year}
                ' Periods the year offers but which are not a defined Periods member are skipped,
                ' so combined flag values never reach the cell indexer.
                line &= " | " & String.Join(" ", year.GetAvailablePeriodsAsList(periodicity).Where(Function(p) [Enum].IsDefined(GetType(Periods), p)).Select(Function(p) FormatValue(cell(p))))
            Next
            Console.WriteLine(line)
            ' Each detail of a budget value prints on an indented line beneath it, with its period
            ' flag, number and amount.
            For Each detail As BudgetDataDetail In cell.BudgetDataDetails
                Console.WriteLine($"    detail {detail.Name} {detail.IsForPeriod} {detail.PeriodNumber}: {FormatValue(detail.Amount)}")
            Next
        Next
    End Sub

#End Region

End Module
