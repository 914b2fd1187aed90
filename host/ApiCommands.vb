Imports System.Globalization
Imports Ixtelix.Common.UI
Imports Ixtelix.Obolus.Api

''' <summary>
''' The Api's data jobs.
''' </summary>
Module ApiCommands

    ''' <summary>login: logs in on the profile, shows profile and connection string, logs out.</summary>
    Function Login(args As String()) As Integer
        ' ApiSession.Open creates a new Application, logs in on the -p profile and selects the -c
        ' client and -y year when given. It throws InvalidOperationException when Login returns
        ' nonzero, so everything below runs on a logged-in session. Every command in this module
        ' opens its own session this way.
        Dim app = ApiSession.Open()
        ' The same object, viewed as IApplication, is used to read ConnectionString.
        Dim api As IApplication = app
        Console.WriteLine($"profile: {app.ProfileName}")
        Console.WriteLine($"connection: {api.ConnectionString}")
        ' "logged out" is printed only after Logout returns without throwing.
        app.Logout()
        Console.WriteLine("logged out")
        Return 0
    End Function

    ''' <summary>clients list | add NAME [TEXT] | select ID | delete ID (with its reference data): through ICommonManager as the client window does.</summary>
    Function Clients(args As String()) As Integer
        Dim app = ApiSession.Open()
        ' Client changes go through the ICommonManager members of the same object, while save
        ' errors are read back from app.Clients.
        Dim manager As ICommonManager = app
        ' Word returns "list" when there are no arguments, and otherwise the lower-cased first
        ' argument, so "ADD" and "add" both match. "list" and any unknown word fall through to the
        ' listing below.
        Select Case Word(args)
            Case "add"
                ' The new client is created before args(1) is read, so "add" without a name throws
                ' here and nothing is saved.
                Dim client = manager.AddNewClient()
                client.ClientName = args(1)
                If args.Length > 2 Then client.ClientTxt = args(2)
                ' The SaveClients result is printed beside app.Clients.FirstError, so a refused
                ' save shows its error on the same line.
                Console.WriteLine($"saved: {manager.SaveClients()} {app.Clients.FirstError}")
            Case "select"
                ' CInt throws InvalidCastException for a non-numeric id. The selection applies
                ' only to this session, and it shows in the "current client" line below.
                manager.SetClient(CInt(args(1)))
            Case "delete"
                ' First throws InvalidOperationException when no client has the id, so nothing is
                ' deleted or saved then. The interpolation runs Delete, SaveClients and FirstError
                ' in that order.
                Console.WriteLine($"deleted: {manager.ClientsSrc.First(Function(c) c.ClientId = CInt(args(1))).Delete()} saved: {manager.SaveClients()} {app.Clients.FirstError}")
                ' Reference rows are removed only after the client save, with column part
                ' "ClientNumber" and the same id. RefData calls the same member with any column
                ' and value.
                Console.WriteLine($"reference data deleted: {manager.DeleteRefData("ClientNumber", CInt(args(1)))}")
                ' ClientsSrc is reloaded only in this case, so the listing below no longer shows
                ' the deleted client.
                manager.RefreshClients()
        End Select
        ' The listing runs after every case, so each subcommand ends by printing the clients as
        ' they stand.
        For Each client In manager.ClientsSrc
            Console.WriteLine($"{client.ClientId}  {client.ClientName}  {client.ClientTxt}")
        Next
        ' CurrentClient is Nothing when no client is set, and it is shown as "-".
        Console.WriteLine($"current client: {If(manager.CurrentClient Is Nothing, "-", manager.CurrentClient.ClientId & " " & manager.CurrentClient.ClientName)}")
        Return 0
    End Function

    ''' <summary>years list | add BEGIN END | select ID (in the client of -c): through ICommonManager as the business-year window does.</summary>
    Function Years(args As String()) As Integer
        ' With -c, Open has already called SetClient, so the years added and listed here belong to
        ' that client.
        Dim app = ApiSession.Open()
        Dim manager As ICommonManager = app
        Select Case Word(args)
            Case "add"
                Dim by = manager.AddNewBusinessYear()
                ' ParseDate accepts only yyyy-MM-dd, for example 2024-01-01. Other forms throw
                ' FormatException after the year row has been added but before it is saved.
                by.YearBeginning = ParseDate(args(1))
                by.YearEnding = ParseDate(args(2))
                ' Errors are read from the business years of app.SelectedClient, the client chosen
                ' with -c.
                Console.WriteLine($"saved: {manager.SaveBusinessYears()} {app.SelectedClient.BusinessYears.FirstError}")
            Case "select"
                manager.SetBusinessYear(CInt(args(1)))
        End Select
        ' BusinessYearsSrc is reloaded on every path before listing, including after add and
        ' select.
        manager.RefreshBusinessYears()
        For Each by In manager.BusinessYearsSrc
            Console.WriteLine($"{by.YearId}  {by.YearBeginning:yyyy-MM-dd} - {by.YearEnding:yyyy-MM-dd}")
        Next
        ' CStr makes both branches of If strings.
        Console.WriteLine($"current year: {If(manager.CurrentBusinessYear Is Nothing, "-", CStr(manager.CurrentBusinessYear.YearId))}")
        Return 0
    End Function

    ''' <summary>periods [Monthly|Quarterly|Semester|Year]: the period calendar of the business year of -c/-y with its counts.</summary>
    Function Periods(args As String()) As Integer
        Dim app = ApiSession.Open()
        ' SelectedBusinessYear is the year set through -y in Open, and every count and period
        ' below comes from it.
        Dim year = app.SelectedBusinessYear
        Console.WriteLine($"{year.Name}: months {year.CountOfMonths}, quarters {year.CountOfQuarters}, semesters {year.CountOfSemesters}")
        ' With an argument, Enum.Parse ignores case, so "quarterly" gives a one-element array, and
        ' an unknown name throws ArgumentException. Without one, all four kinds are listed.
        Dim kinds = If(args.Length > 0, {CType([Enum].Parse(GetType(Periodicity), args(0), True), Periodicity)},
                       {Periodicity.Monthly, Periodicity.Quarterly, Periodicity.Semester, Periodicity.Year})
        For Each kind In kinds
            ' The summary from GetAvailablePeriods is printed first. The list form then yields
            ' each period, and each period is printed with its name and dates.
            Console.WriteLine($"{kind}: {year.GetAvailablePeriods(kind)}")
            For Each period In year.GetAvailablePeriodsAsList(kind)
                ' PeriodDates catches ArgumentException, so a period with no dates prints the
                ' message and the loop goes on.
                Console.WriteLine($"  {year.GetEnumName(period)}  {PeriodDates(year, period)}")
            Next
        Next
        Return 0
    End Function

    ''' <summary>accounts list [TYPES] | filter TYPES | add ID NAME TYPE [SUBTYPES] | edit ID NAME [MANAGERID] | delete ID (TYPES e.g. CostCenter,ProfitCenter).</summary>
    Function Accounts(args As String()) As Integer
        Dim app = ApiSession.Open()
        ' list starts as all accounts. Only "list TYPES" and "filter TYPES" replace it, so add,
        ' edit and delete end by printing every account.
        Dim list = app.Accounts
        Select Case Word(args)
            Case "list"
                ' ParseEnum ignores case, and Enum.Parse joins comma-separated names, so
                ' "CostCenter,ProfitCenter" becomes one combined AccountTypes value.
                If args.Length > 1 Then list = app.AccountsFilteredByTypes(ParseEnum(Of AccountTypes)(args(1)))
            Case "filter"
                ' Same type filter as "list TYPES", but taken through the account collection's own
                ' FilterByAccountTypes.
                list = app.Accounts.FilterByAccountTypes(ParseEnum(Of AccountTypes)(args(1)))
            Case "add"
                Dim account = app.Accounts.AddNew()
                account.Id = args(1)
                account.Name = args(2)
                account.Type = ParseEnum(Of AccountTypes)(args(3))
                If args.Length > 4 Then account.SubType = ParseEnum(Of AccountSubTypes)(args(4))
                ' Accounts created here are always active.
                account.IsActive = True
                Console.WriteLine($"saved: {app.Accounts.Save()} {app.Accounts.FirstError}")
            Case "edit"
                Dim account = app.Accounts.ItemById(args(1))
                account.Name = args(2)
                ' Account ids are text, while cost-centre manager ids are integers parsed with
                ' CInt.
                If args.Length > 3 Then account.CostCenterManager = app.CostCenterManagers.ItemById(CInt(args(3)))
                Console.WriteLine($"saved: {app.Accounts.Save()} {app.Accounts.FirstError}")
            Case "delete"
                ' Delete marks the row, and Save then writes it. Both run inside one
                ' interpolation, left to right.
                Console.WriteLine($"deleted: {app.Accounts.ItemById(args(1)).Delete()} saved: {app.Accounts.Save()}")
        End Select
        ' The As Account cast is needed because list holds either app.Accounts or a filtered
        ' result.
        For Each account As Account In list
            Console.WriteLine($"{account}  {account.TypeAsText}  {account.SubTypeAsText}  manager: {account.CostCenterManager}")
        Next
        Return 0
    End Function

    ''' <summary>ranges list | add FROM TO TYPE [1=numeric] | check ACCOUNTID: the account ranges.</summary>
    Function Ranges(args As String()) As Integer
        Dim app = ApiSession.Open()
        Select Case Word(args)
            Case "add"
                Dim range = app.AccountRanges.AddNew()
                range.AccNbrFrom = args(1)
                range.AccNbrTo = args(2)
                range.Type = ParseEnum(Of AccountTypes)(args(3))
                ' An optional fifth argument sets InterpretationsType, and the usage names 1 as
                ' numeric. Without it the range keeps its default.
                If args.Length > 4 Then range.InterpretationsType = CInt(args(4))
                Console.WriteLine($"saved: {app.AccountRanges.Save()} {app.AccountRanges.FirstError}")
            Case "check"
                ' The account is looked up by its text id, and the Account object itself is
                ' checked against the ranges.
                Console.WriteLine($"{args(1)} in a range: {app.AccountRanges.CheckAccountRange(app.Accounts.ItemById(args(1)))}")
        End Select
        For Each range As AccountRange In app.AccountRanges
            Console.WriteLine($"{range.Id}  {range.AccNbrFrom} - {range.AccNbrTo}  {range.Type}  type {range.InterpretationsType}")
        Next
        Return 0
    End Function

    ''' <summary>managers list | add CODE NAME [FIRSTNAME] [PHONE] [EMAIL] | delete ID: the cost-centre managers.</summary>
    Function Managers(args As String()) As Integer
        Dim app = ApiSession.Open()
        Select Case Word(args)
            Case "add"
                Dim manager = app.CostCenterManagers.AddNew()
                manager.Code = args(1)
                manager.Name = args(2)
                ' Optional fields are positional, so a phone number needs a first name before it,
                ' and an e-mail needs both.
                If args.Length > 3 Then manager.FirstName = args(3)
                If args.Length > 4 Then manager.PhoneNumber = args(4)
                If args.Length > 5 Then manager.EMail = args(5)
                Console.WriteLine($"saved: {app.CostCenterManagers.Save()} {app.CostCenterManagers.FirstError}")
            Case "delete"
                ' Manager ids are integers, unlike account and method ids.
                Console.WriteLine($"deleted: {app.CostCenterManagers.ItemById(CInt(args(1))).Delete()} saved: {app.CostCenterManagers.Save()}")
        End Select
        For Each manager As CostCenterManager In app.CostCenterManagers
            Console.WriteLine($"{manager.Id}  {manager}  {manager.PhoneNumber}  {manager.EMail}")
        Next
        Return 0
    End Function

    ''' <summary>methods list | add ID NAME TYPE [ACCOUNT1] [ACCOUNT2] | window METHODID FROM TO: methods and their time windows.</summary>
    Function Methods(args As String()) As Integer
        Dim app = ApiSession.Open()
        Select Case Word(args)
            Case "add"
                Dim method = app.Methods.AddNew()
                method.Id = args(1)
                method.Name = args(2)
                method.Type = ParseEnum(Of MethodTypes)(args(3))
                ' ACCOUNT1 and ACCOUNT2 are account ids looked up in app.Accounts, and ACCOUNT2
                ' needs ACCOUNT1 before it.
                If args.Length > 4 Then method.Account1 = app.Accounts.ItemById(args(4))
                If args.Length > 5 Then method.Account2 = app.Accounts.ItemById(args(5))
                Console.WriteLine($"saved: {app.Methods.Save()} {app.Methods.FirstError}")
            Case "window"
                Dim window = app.MethodTimeWindows.AddNew()
                ' MetId holds the method id as text. The month bounds are integers, for example
                ' "window M1 1 6" stores months 1-6.
                window.MetId = args(1)
                window.MonthFrom = CInt(args(2))
                window.MonthTo = CInt(args(3))
                Console.WriteLine($"saved: {app.MethodTimeWindows.Save()} {app.MethodTimeWindows.FirstError}")
        End Select
        For Each method As Method In app.Methods
            Console.WriteLine($"{method}  {method.Type}  {method.Account1} / {method.Account2}")
        Next
        For Each window As MethodTimeWindow In app.MethodTimeWindows
            Console.WriteLine($"window {window.Id}: {window.MetId} months {window.MonthFrom}-{window.MonthTo}")
        Next
        ' Shows how many methods Filter_AccountPool returns.
        Console.WriteLine($"account pools: {app.Methods.Filter_AccountPool().Count}")
        Return 0
    End Function

    ''' <summary>bookings list | add TYPE DOCNR DATE COSTTYPE KSTKTR METHOD TOTAL Debit|Credit [TEXT] ("-" for none) | find DOCNR [KSTKTR COSTTYPE] | delete ID | deletefibu.</summary>
    Function Bookings(args As String()) As Integer
        Dim app = ApiSession.Open()
        ' list is typed as IEnumerable(Of Booking) so that "find" can replace the whole collection
        ' with zero or one match.
        Dim list As IEnumerable(Of Booking) = app.Bookings
        Select Case Word(args)
            Case "add"
                Dim booking = app.Bookings.AddNew()
                booking.Type = ParseEnum(Of BookingTypes)(args(1))
                booking.DocumentNumber = CInt(args(2))
                booking.DocumentDate = ParseDate(args(3))
                ' The period date is always the document date.
                booking.PeriodDate = booking.DocumentDate
                booking.CostType = app.Accounts.ItemById(args(4))
                booking.CostProfitCenter = app.Accounts.ItemById(args(5))
                booking.Method = app.Methods.ItemById(args(6))
                ' Totals use the invariant culture, so "1234.5" is read with a decimal point
                ' whatever the current culture.
                booking.Total = Double.Parse(args(7), CultureInfo.InvariantCulture)
                ' Debit or Credit is matched ignoring case.
                booking.BalanceType = ParseEnum(Of BalanceTypes)(args(8))
                If args.Length > 9 Then booking.Description = args(9)
                Console.WriteLine($"saved: {app.Bookings.Save()}")
                ' booking.Error is printed after Save, so the booking's own error text follows the
                ' save result.
                Console.WriteLine(booking.Error)
            Case "find"
                ' With more than two arguments the search uses document number, KSTKTR and cost
                ' type, and otherwise the document number alone. Wrapping the result in an array
                ' and filtering Nothing makes a miss print no rows.
                list = {If(args.Length > 2, app.Bookings.FindByDocNrACnrcostprofitid(CInt(args(1)), args(2), args(3)), app.Bookings.ItemByDocumentNumber(CInt(args(1))))}.Where(Function(b) b IsNot Nothing)
            Case "delete"
                Console.WriteLine($"deleted: {app.Bookings.ItemById(CInt(args(1))).Delete()} saved: {app.Bookings.Save()}")
            Case "deletefibu"
                ' After DeleteFibuRows, list still refers to app.Bookings, so the remaining
                ' bookings are printed.
                Console.WriteLine($"deleted Fibu bookings: {app.Bookings.DeleteFibuRows()}")
        End Select
        For Each booking In list
            ' Amounts are printed in the invariant culture to match the input form. GetSumTotal
            ' gives the total of the booking's document.
            Console.WriteLine($"{booking.Id}  {booking.Type}  {booking.DocumentNrAsStr}  {booking.DocumentDate:yyyy-MM-dd}  {booking.CostTypeId}  {booking.KstKtrMethod} {booking.CostProfitMetod}  {booking.Total.ToString(CultureInfo.InvariantCulture)} {booking.BalanceTypeStr}  {booking.Description}  document total: {booking.GetSumTotal().ToString(CultureInfo.InvariantCulture)}  {booking.ErrorMessage}")
        Next
        Return 0
    End Function

    ''' <summary>fibu list | add FIBUTYPE CONNECTIONINFO [EXTCLIENT] [EXTYEAR] | options: the Fibu connections of the business year and the options of def_ver.</summary>
    Function Fibu(args As String()) As Integer
        Dim app = ApiSession.Open()
        Select Case Word(args)
            Case "add"
                ' Connections belong to the business year chosen with -y.
                Dim connections = app.SelectedBusinessYear.FibuConnections
                Dim connection = connections.AddNew()
                connection.FibuType = ParseEnum(Of FibuTypes)(args(1))
                connection.ConnectionInfo = args(2)
                If args.Length > 3 Then connection.ExternalClientNumber = CInt(args(3))
                If args.Length > 4 Then connection.ExternalBusinessYearNr = CInt(args(4))
                Console.WriteLine($"saved: {connections.Save()} {connections.FirstError}")
            Case "options"
                Console.WriteLine($"Fibu type: {app.GetFibuType()}")
                Console.WriteLine($"group EA: {app.GetGroupEA()}")
                Console.WriteLine($"Mirus period = book date: {app.GetMirusOptionPeriodEqualBookDate()}")
                ' "options" returns early, so the connection list is not printed after it.
                Return 0
        End Select
        For Each connection As FibuConnection In app.SelectedBusinessYear.FibuConnections
            Console.WriteLine($"{connection.Id}  {connection.FibuType}  {connection.ConnectionInfo}  external {connection.ExternalClientNumber}/{connection.ExternalBusinessYearNr}")
        Next
        Return 0
    End Function

    ''' <summary>settings list | set NAME VALUE [CLIENT YEAR] | get NAME [CLIENT YEAR]: the key/value settings.</summary>
    Function Settings(args As String()) As Integer
        Dim app = ApiSession.Open()
        Select Case Word(args)
            Case "set"
                ' Client and year are used only when both are given (more than four arguments),
                ' and otherwise both are 0. For example, "set Foo 5 2 3" stores 5 for client 2,
                ' year 3.
                app.Settings.AddOrUpdateValue(args(1), If(args.Length > 4, CInt(args(3)), 0), If(args.Length > 4, CInt(args(4)), 0), args(2))
                Console.WriteLine($"saved: {app.Settings.Save(False)}")
            Case "get"
                ' The argument positions differ from "set": client is args(2) and year is args(3),
                ' used only when both are present. A Nothing value prints "(none)".
                Console.WriteLine($"{args(1)} = {If(app.Settings.GetValue(args(1), If(args.Length > 3, CInt(args(2)), 0), If(args.Length > 3, CInt(args(3)), 0)), "(none)")}")
                ' The early return skips the settings listing.
                Return 0
        End Select
        For Each setting As Setting In app.Settings
            Console.WriteLine($"{setting}  client {setting.CliNr} year {setting.BYNr}")
        Next
        Return 0
    End Function

    ''' <summary>filters list | add MODULE NAME [DOCFROM DOCTO DATEFROM DATETO TOTALFROM TOTALTO] | clear ID: the saved booking filters.</summary>
    Function Filters(args As String()) As Integer
        Dim app = ApiSession.Open()
        Select Case Word(args)
            Case "add"
                Dim filter = app.Filters.AddNew()
                filter.Module = CInt(args(1))
                filter.Name = args(2)
                ' Six empty strings are appended after the optional values, so indexes 0-5 always
                ' exist. For example, "add 1 Name 100 200" gives 100, 200, "", "", "", "".
                Dim values = args.Skip(3).Concat(Enumerable.Repeat("", 6)).ToArray()
                filter.DocumentNumberFrom = values(0)
                filter.DocumentNumberTo = values(1)
                filter.DateFrom = values(2)
                filter.DateTo = values(3)
                filter.TotalFrom = values(4)
                filter.TotalTo = values(5)
                Console.WriteLine($"saved: {app.Filters.Save(False)}")
                Console.WriteLine(filter.Error)
            Case "clear"
                ' Filters are looked up by integer primary key.
                Dim filter = app.Filters.ItemByPk(CInt(args(1)))
                ' Only the parameters are cleared, and the filter row stays with its name and
                ' module.
                filter.ClearFilterParams()
                Console.WriteLine($"saved: {app.Filters.Save(False)}")
        End Select
        For Each filter As Filter In app.Filters
            Console.WriteLine($"{filter.Id}  module {filter.Module}  {filter.Name}  document {filter.DocumentNumberFrom}-{filter.DocumentNumberTo}  date {filter.DateFrom}-{filter.DateTo}  total {filter.TotalFrom}-{filter.TotalTo}  has parameters: {filter.HasFilterParams()}")
        Next
        Return 0
    End Function

    ''' <summary>numberranges list | add DESCRIPTION FROM TO [standard]: the document number ranges.</summary>
    Function NumberRanges(args As String()) As Integer
        Dim app = ApiSession.Open()
        Select Case Word(args)
            Case "add"
                Dim range = app.NumberRanges.AddNew()
                range.Description = args(1)
                range.NumberFrom = CInt(args(2))
                range.NumberTo = CInt(args(3))
                ' A new range starts handing out numbers at its lower bound, for example "add X
                ' 1000 1999" shows "next 1000".
                range.NumberToUse = range.NumberFrom
                ' Any fifth argument makes the range standard, whatever its text.
                range.Standard = args.Length > 4
                Console.WriteLine($"saved: {app.NumberRanges.Save(False)} {app.NumberRanges.FirstError}")
        End Select
        For Each range As NumberRange In app.NumberRanges
            Console.WriteLine($"{range.Id}  {range.Description}  {range.NumberFrom}-{range.NumberTo}  next {range.NumberToUse}  standard {range.Standard}")
        Next
        Return 0
    End Function

    ''' <summary>licence [APPLOGIN]: reads the licence (the stand-in refuses) and shows what the Api reports then.</summary>
    Function Licence(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim mode = app.ReadLicense()
        ' The raw ReadLicense result is shown beside its ExecutionMode name.
        Console.WriteLine($"ReadLicense: {mode} ({CType(mode, Ixtelix.LicReader.ExecutionMode)})")
        Console.WriteLine($"customer: '{app.LicensedCustomerName}'")
        Console.WriteLine($"module 2001 quantity: {app.GetValidModuleQuantity(2001)}")
        Console.WriteLine($"activated module: '{app.GetActivatedModuleCode()}'")
        Console.WriteLine($"view only: {app.IsViewOnly}  expert: {app.IsExpert}  budget: {app.Budget}")
        ' Without an argument the login name is "host", the same name Open logs in with.
        Dim appLogin = If(args.Length > 0, args(0), "host")
        ' Sign-in and sign-off are each wrapped in their own Try, so a refused sign-in still lets
        ' sign-off be tried, and each prints "registered" or "refused" with the message.
        For Each register In {New Action(Sub() app.RegisterSignIn(appLogin)), New Action(Sub() app.RegisterSignOff(appLogin))}
            Try
                register()
                Console.WriteLine("registered")
            Catch ex As Exception
                Console.WriteLine($"refused: {ex.Message}")
            End Try
        Next
        Return 0
    End Function

    ''' <summary>zip ZIPFILE ROOTFOLDER FILE...: writes the files into a zip archive.</summary>
    Function Zip(args As String()) As Integer
        Dim app = ApiSession.Open()
        ' Arguments 0 and 1 are the archive and the root folder, and the rest are the files.
        ' CreateZip receives them as files, archive, root.
        app.CreateZip(args.Skip(2).ToArray(), args(0), args(1))
        ' FileInfo reads the size of the archive just written.
        Console.WriteLine($"{args(0)}: {New FileInfo(args(0)).Length} bytes")
        Return 0
    End Function

    ''' <summary>unzip ZIPFILE FOLDER: extracts the archive into the folder (emptied first).</summary>
    Function Unzip(args As String()) As Integer
        Dim app = ApiSession.Open()
        Console.WriteLine($"extracted: {app.ExtractZip(args(0), args(1))}")
        ' Lists every file under the folder, including subfolders, after extraction.
        For Each file In Directory.GetFiles(args(1), "*", SearchOption.AllDirectories)
            Console.WriteLine(file)
        Next
        Return 0
    End Function

    ''' <summary>language CODE (F, I, E, D): switches the display language and shows the culture.</summary>
    Function Language(args As String()) As Integer
        Dim app = ApiSession.Open()
        app.SetDisplayLanguage(args(0))
        ' A fixed date and number show how the switched culture formats them, for example 1234.5
        ' with N2 appears with two decimals and its group separator.
        Console.WriteLine($"culture {CultureInfo.CurrentCulture.Name}, UI {CultureInfo.CurrentUICulture.Name}: {New Date(2024, 3, 15):D}  {1234.5:N2}")
        Return 0
    End Function

    ''' <summary>sql scalar|exec STATEMENT: runs the statement on the Api's data set.</summary>
    Function Sql(args As String()) As Integer
        ' The session is opened only so that login, client and year happen. The data set is then
        ' taken from OboDataSet.GetInstance rather than from the Application.
        ApiSession.Open()
        Dim ds = Ixtelix.Obolus.Dal.OboDataSet.GetInstance
        ' Only "exec" runs a non-query. Any other word, "scalar" included, runs ExecuteScalar.
        If Word(args) = "exec" Then
            Console.WriteLine($"rows: {ds.ExecuteNonQuery(args(1))}")
        Else
            Console.WriteLine($"result: {ds.ExecuteScalar(args(1))}")
        End If
        Return 0
    End Function

    ''' <summary>refdata COLUMNPART VALUE: deletes the rows of every table whose column matches, through ICommonManager.DeleteRefData.</summary>
    Function RefData(args As String()) As Integer
        ' The Application returned by Open is used directly as its ICommonManager view.
        Dim manager As ICommonManager = ApiSession.Open()
        ' The value is passed as text here, whereas Clients passes an integer client id.
        Console.WriteLine($"deleted: {manager.DeleteRefData(args(0), args(1))}")
        Return 0
    End Function

    Private Function PeriodDates(year As BusinessYear, period As Periods) As String
        Try
            ' True asks for the period's first date and False for its last, both printed as
            ' yyyy-MM-dd.
            Return $"{year.PeriodToDate(period, True):yyyy-MM-dd} - {year.PeriodToDate(period, False):yyyy-MM-dd}"
        Catch ex As ArgumentException
            ' The message is returned as the date text, so Periods keeps listing.
            Return ex.Message
        End Try
    End Function

    Private Function Word(args As String()) As String
        ' An empty argument array counts as "list". Invariant lower-casing keeps the matching
        ' independent of the current culture.
        Return If(args.Length = 0, "list", args(0).ToLowerInvariant())
    End Function

    Private Function ParseDate(text As String) As Date
        ' Only the exact yyyy-MM-dd form is accepted, read with the invariant culture.
        Return Date.ParseExact(text, "yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

End Module
