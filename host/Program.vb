Imports Ixtelix.Core.Logging

''' <summary>
''' Stands in for the front end: creates the parts' classes and runs one job per command word.
''' </summary>
Module Program

    Function Main(args As String()) As Integer
        If args.Length = 0 Then
            Console.WriteLine("usage: ObolusHost <command> [arguments]   (see README.md)")
            Return 1
        End If
        Dim at = 0
        While at + 1 < args.Length AndAlso args(at).StartsWith("-")
            Select Case args(at)
                Case "-p" : ApiSession.ProfileName = args(at + 1)
                Case "-c" : ApiSession.ClientNumber = CInt(args(at + 1))
                Case "-y" : ApiSession.BusinessYearNr = CInt(args(at + 1))
            End Select
            at += 2
        End While
        Dim rest = args.Skip(at + 1).ToArray()
        Select Case args(at).ToLowerInvariant()
            Case "profile" : Return ApiSession.WriteProfile(rest)
            Case "log" : Return CmdLog(rest)
            Case "login" : Return ApiCommands.Login(rest)
            Case "reports" : Return OfficeCommands.Reports(rest)
            Case "addreport" : Return OfficeCommands.AddReport()
            Case "copyreport" : Return OfficeCommands.CopyReport(rest)
            Case Else
                Console.WriteLine("unknown command: " & args(0))
                Return 1
        End Select
    End Function

    ''' <summary>L1: log [folder] [levels]: writes entries of every level and the summary file.</summary>
    Private Function CmdLog(args As String()) As Integer
        Using logger As New SimpleLogger()
            If args.Length > 0 Then logger.Path = args(0)
            If args.Length > 1 Then logger.WriteLogLevel = [Enum].Parse(GetType(LogLevel), args(1), True)
            logger.CachingLogEntriesForSummary = True
            logger.Trace("trace entry")
            logger.Debug("debug entry")
            logger.Info("info entry")
            logger.Warning("warning entry")
            logger.Error("error entry", New InvalidOperationException("sample"))
            logger.Fatal("fatal entry")
            logger.WaitUntilFileIsWritten()
            Console.WriteLine("summary: " & logger.CreateSummary())
            Console.WriteLine($"trace={logger.CountOfTrace} debug={logger.CountOfDebug} info={logger.CountOfInfo} warning={logger.CountOfWarning} error={logger.CountOfError} fatal={logger.CountOfFatal}")
            Console.WriteLine("log: " & logger.FullPath)
            Console.WriteLine("summary file: " & logger.FullPathSummary)
        End Using
        Return 0
    End Function

End Module
