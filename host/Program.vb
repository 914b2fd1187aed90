Imports Ixtelix.Core.Logging

''' <summary>
''' Stands in for the front end: creates the parts' classes and runs one job per command word.
''' </summary>
Module Program

    ''' <summary>
    ''' Leading "-x value" pairs are read first, then the next word is the command and every later
    ''' word goes to it. For example, "-c 3 -y 2 fibubookings changes" leaves at = 4, dispatches on
    ''' "fibubookings" and passes rest = {"changes"}. The result is the process exit code: 1 for
    ''' usage or an unknown command, otherwise whatever the command returns.
    ''' </summary>
    Function Main(args As String()) As Integer
        ' With no arguments there is no command word to read, so the usage line is printed and the
        ' exit code is 1, the same as for an unknown command.
        If args.Length = 0 Then
            Console.WriteLine("usage: ObolusHost <command> [arguments]   (see README.md)")
            Return 1
        End If
        ' Index of the word being examined; after the loop it points at the command word.
        Dim at = 0
        ' An option is consumed only when a word follows it, so a trailing "-c" is not treated as
        ' an option and falls through to the command match as "unknown command: -c". Any word
        ' starting with "-" that is not -p, -c or -y is skipped together with the word after it,
        ' since the Select below has no Case Else. For example, "-x foo login" runs login.
        While at + 1 < args.Length AndAlso args(at).StartsWith("-")
            Select Case args(at)
                ' These values are stored on ApiSession before the command is dispatched, so they
                ' are already in place when a command calls ApiSession.Open.
                Case "-p" : ApiSession.ProfileName = args(at + 1)
                ' CInt throws InvalidCastException when the value is not numeric, before any
                ' command runs.
                Case "-c" : ApiSession.ClientNumber = CInt(args(at + 1))
                Case "-y" : ApiSession.BusinessYearNr = CInt(args(at + 1))
            End Select
            ' Every recognised or unrecognised option takes exactly two words: the flag and its
            ' value.
            at += 2
        End While
        ' Skip past the end of the array yields an empty array, so a command given no arguments
        ' receives a zero-length array rather than Nothing.
        Dim rest = args.Skip(at + 1).ToArray()
        ' The command word is matched case-insensitively through ToLowerInvariant. The option
        ' flags above are compared as written, so "-P" is skipped as an unknown pair.
        Select Case args(at).ToLowerInvariant()
            Case "profile" : Return ApiSession.WriteProfile(rest)
            Case "log" : Return CmdLog(rest)
            Case "topal" : Return TopalCommands.Topal(rest)
            Case "login" : Return ApiCommands.Login(rest)
            Case "clients" : Return ApiCommands.Clients(rest)
            Case "years" : Return ApiCommands.Years(rest)
            Case "periods" : Return ApiCommands.Periods(rest)
            Case "accounts" : Return ApiCommands.Accounts(rest)
            Case "ranges" : Return ApiCommands.Ranges(rest)
            Case "managers" : Return ApiCommands.Managers(rest)
            Case "methods" : Return ApiCommands.Methods(rest)
            Case "bookings" : Return ApiCommands.Bookings(rest)
            Case "fibu" : Return ApiCommands.Fibu(rest)
            Case "settings" : Return ApiCommands.Settings(rest)
            Case "filters" : Return ApiCommands.Filters(rest)
            Case "numberranges" : Return ApiCommands.NumberRanges(rest)
            Case "licence" : Return ApiCommands.Licence(rest)
            Case "zip" : Return ApiCommands.Zip(rest)
            Case "unzip" : Return ApiCommands.Unzip(rest)
            Case "language" : Return ApiCommands.Language(rest)
            Case "sql" : Return ApiCommands.Sql(rest)
            Case "refdata" : Return ApiCommands.RefData(rest)
            Case "newdesign" : Return DesignCommands.NewDesign(rest)
            Case "copydesign" : Return DesignCommands.CopyDesign(rest)
            Case "design" : Return DesignCommands.ShowDesign(rest)
            Case "node" : Return DesignCommands.AddNode(rest)
            Case "total" : Return DesignCommands.SetTotal(rest)
            Case "format" : Return DesignCommands.SetFormat(rest)
            Case "globalformat" : Return DesignCommands.GlobalFormat(rest)
            Case "view" : Return DesignCommands.AddView(rest)
            Case "newbab" : Return DesignCommands.NewBab(rest)
            Case "babvalue" : Return DesignCommands.BabValue(rest)
            Case "bab" : Return DesignCommands.ShowBab(rest)
            Case "babarray" : Return DesignCommands.BabArray(rest)
            Case "copytobudget" : Return DesignCommands.CopyToBudget(rest)
            Case "budgetvalue" : Return DesignCommands.BudgetValue(rest)
            Case "budget" : Return DesignCommands.ShowBudget(rest)
            Case "pftype" : Return DesignCommands.SetPFType(rest)
            Case "pfentries" : Return DesignCommands.PFEntries(rest)
            Case "pfperiod" : Return DesignCommands.PFPeriod(rest)
            Case "distribute" : Return DesignCommands.Distribute(rest)
            Case "reports" : Return OfficeCommands.Reports(rest)
            ' This is the only command called without arguments; any words after "addreport" are
            ' ignored.
            Case "addreport" : Return OfficeCommands.AddReport()
            Case "copyreport" : Return OfficeCommands.CopyReport(rest)
            Case "xmlbookings" : Return XmlImportCommands.Bookings(rest)
            Case "xmlaccounts" : Return XmlImportCommands.Accounts(rest)
            Case "bookingsform" : Return ApiUICommands.BookingsForm(rest)
            Case "bookingdetails" : Return ApiUICommands.BookingDetails(rest)
            Case "doccol" : Return ApiUICommands.DocCol(rest)
            Case "numberrangesform" : Return ApiUICommands.NumberRangesForm(rest)
            Case "managersform" : Return ApiUICommands.ManagersForm(rest)
            Case "manageraccounts" : Return ApiUICommands.ManagerAccounts(rest)
            Case "nodeformat" : Return ApiUICommands.NodeFormat(rest)
            Case "colorselect" : Return ApiUICommands.ColorSelect(rest)
            Case "designtree" : Return ApiUICommands.DesignTree(rest)
            Case "newbudgetdesign" : Return ApiUICommands.NewBudgetDesign(rest)
            Case "neworconvert" : Return ApiUICommands.NewOrConvert(rest)
            Case "copybab" : Return ApiUICommands.CopyBab(rest)
            Case "perfdata" : Return PerfDataCommands.Licensed(rest)
            Case "accountinfo" : Return PerfDataCommands.AccountInformations(rest)
            Case "perfdataform" : Return PerfDataCommands.PerformanceData(rest)
            Case "pftypesform" : Return PerfDataCommands.DataTypesList(rest)
            Case "pftypeform" : Return PerfDataCommands.DataType(rest)
            Case "controlbabs" : Return ControlsCommands.ControlBabs(rest)
            Case "controlbabsdifftabs" : Return ControlsCommands.ControlBabsDiffTabs(rest)
            Case "controldifftabs" : Return ControlsCommands.ControlDiffTabs(rest)
            Case "controlselnodes" : Return ControlsCommands.ControlSelNodes(rest)
            Case "controldesignnodes" : Return ControlsCommands.ControlDesignNodes(rest)
            Case "controldesnodesfromto" : Return ControlsCommands.ControlDesNodesFromTo(rest)
            Case "controlchoose" : Return ControlsCommands.ControlChoose(rest)
            Case "controlperiods" : Return ControlsCommands.ControlPeriods(rest)
            Case "controlpanels" : Return ControlsCommands.ControlPanels(rest)
            Case "diffdefinitions" : Return ControlsCommands.DiffDefinitions(rest)
            Case "fibuinit" : Return InterfaceCommands.Init(rest)
            Case "fibusetup" : Return InterfaceCommands.Setup(rest)
            Case "fibuconnections" : Return InterfaceCommands.Connections(rest)
            Case "fibuaccounts" : Return InterfaceCommands.Accounts(rest)
            Case "fibubookings" : Return InterfaceCommands.Bookings(rest)
            Case "fibuchart" : Return InterfaceCommands.Chart(rest)
            Case "fibubudget" : Return InterfaceCommands.Budget(rest)
            ' The original spelling of the word is echoed back, and the exit code is 1, as for the
            ' usage case.
            Case Else
                Console.WriteLine("unknown command: " & args(at))
                Return 1
        End Select
    End Function

    ''' <summary>log [folder] [levels]: writes entries of every level and the summary file.</summary>
    Private Function CmdLog(args As String()) As Integer
        ' The Using block disposes the logger once the summary and paths have been printed,
        ' including when one of the calls throws.
        Using logger As New SimpleLogger()
            ' Path and level are set only when supplied; otherwise the logger keeps its own
            ' defaults.
            If args.Length > 0 Then logger.Path = args(0)
            ' Enum.Parse with ignoreCase True accepts "warning" or "Warning". A name that is not
            ' in LogLevel throws ArgumentException.
            If args.Length > 1 Then logger.WriteLogLevel = [Enum].Parse(GetType(LogLevel), args(1), True)
            ' This is switched on before the first entry, so all six entries below are written
            ' with caching already active.
            logger.CachingLogEntriesForSummary = True
            ' One entry is written per level, from Trace to Fatal, so each CountOf value printed
            ' below can be compared against a single write.
            logger.Trace("trace entry")
            logger.Debug("debug entry")
            logger.Info("info entry")
            logger.Warning("warning entry")
            ' The Error entry is the only one that carries an exception object.
            logger.Error("error entry", New InvalidOperationException("sample"))
            logger.Fatal("fatal entry")
            ' The wait comes before CreateSummary, the counts and the paths, so all of them are
            ' read only after this call returns.
            logger.WaitUntilFileIsWritten()
            Console.WriteLine("summary: " & logger.CreateSummary())
            Console.WriteLine($"trace={logger.CountOfTrace} debug={logger.CountOfDebug} info={logger.CountOfInfo} warning={logger.CountOfWarning} error={logger.CountOfError} fatal={logger.CountOfFatal}")
            Console.WriteLine("log: " & logger.FullPath)
            Console.WriteLine("summary file: " & logger.FullPathSummary)
        End Using
        ' The exit code is 0 whatever level was chosen or how many entries were counted.
        Return 0
    End Function

End Module
