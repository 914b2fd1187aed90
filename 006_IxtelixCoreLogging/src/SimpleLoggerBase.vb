' Collects log entries from any thread, numbers and counts them, can cache them, and passes them
' to a background drain that appends each one as a line to a UTF-8 log file. WriteLogEntry queues
' the entry and starts SaveLog only when writeInProgress moves from 0 to 1. SaveLog empties the
' queue, then clears that flag and sets writeFinishedEvent, but only if the queue is still empty
' while it holds syncObject. CreateSummary waits on the same event and then writes the cached
' entries, grouped by level, to a second file next to the log. syncObject is Shared, so every
' instance locks on the same object.
Imports System.Collections.Concurrent
Imports System.Threading
Imports System.IO
Imports System.Reflection

Public MustInherit Class SimpleLoggerBase
    Implements IDisposable

    Private Const FILE_EXT As String = ".log"
    Private Const SUMMARY_SUFFIX As String = "Summary"

    ''' <summary>
    ''' Shared by all instances: it guards the entry cache and the step of queueing an entry and
    ''' checking whether a drain is running.
    ''' </summary>
    Protected Shared ReadOnly syncObject As New Object

    ''' <summary>
    ''' Starts set, so WaitUntilFileIsWritten returns at once while nothing has been queued.
    ''' WriteLogEntry and CreateSummaryCore reset it, and the end of a drain or of a summary sets it
    ''' again.
    ''' </summary>
    Private ReadOnly writeFinishedEvent As New ManualResetEventSlim(True)
    Private _WriteLogLevel As LogLevel = LogLevel.SUMMARY
    Private _Path As String = IO.Path.GetTempPath
    Private _FileName As String
    Private _fullPath As String
    Private _fullPathSummary As String
    Private ReadOnly _logEntriesCache As New List(Of LogEntry)
    Private _CachingLogEntriesForSummary As Boolean
    Private ReadOnly _logSummaryEntriesCache As New List(Of ILogEntry)
    ''' <summary>
    ''' Entries wait here until SaveLog takes them off on a pool thread, so callers never wait on
    ''' file I/O.
    ''' </summary>
    Private ReadOnly logs As New ConcurrentQueue(Of LogEntry)
    Private _CountOfTrace As Integer
    Private _CountOfInfo As Integer
    Private _CountOfWarning As Integer
    Private _CountOfError As Integer
    Private _CountOfFatal As Integer
    Private _CountOfDebug As Integer


    ''' <summary>
    ''' Holds 1 while a SaveLog drain is running. It changes only through Interlocked, so at most
    ''' one drain owns the queue at a time.
    ''' </summary>
    Private writeInProgress As Integer
    ''' <summary>
    ''' Holds 1 while a summary is being written, so a second CreateSummary call returns False
    ''' instead of writing the same file.
    ''' </summary>
    Private writeSmryInProgress As Integer

    Private disposedValue As Boolean

    ''' <summary>
    ''' Source of each entry's sequence number. ResetCounts sets it back to 0, so the next entry
    ''' gets number 1.
    ''' </summary>
    Private logCount As Integer = 0

    Public Event TextWrited As TextWritedEventHandler

    ''' <summary>
    ''' Setting FileName already computes _fullPath and _fullPathSummary, and creates the directory.
    ''' The constructor then computes the path once more and deletes any log and summary file left
    ''' at that location.
    ''' </summary>
    Protected Sub New()
        Me.FileName = CreateDefaultFileName()
        _fullPath = CreateFullPath()
        Me.DeleteLog()
    End Sub

    Public Property WriteLogLevel As LogLevel
        Get
            Return _WriteLogLevel
        End Get
        Set(value As LogLevel)
            If _WriteLogLevel <> value Then
                _WriteLogLevel = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' On a change, both the log path and the summary path are derived again; a file already
    ''' written stays where it is.
    ''' </summary>
    Public Property Path As String
        Get
            Return _Path
        End Get
        Set(value As String)
            If _Path <> value Then
                _Path = value
                _fullPath = CreateFullPath()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rule as Path: a new name derives both full paths again and creates the directory if
    ''' needed.
    ''' </summary>
    Public Property FileName As String
        Get
            Return _FileName
        End Get
        Set(value As String)
            If _FileName <> value Then
                _FileName = value
                _fullPath = CreateFullPath()
            End If
        End Set
    End Property
    Public ReadOnly Property FullPath As String
        Get
            Return _fullPath
        End Get
    End Property
    Public ReadOnly Property FullPathSummary As String
        Get
            Return _fullPathSummary
        End Get
    End Property
    Public Property CachingLogEntriesForSummary As Boolean
        Get
            Return _CachingLogEntriesForSummary
        End Get
        Set(value As Boolean)
            If _CachingLogEntriesForSummary <> value Then
                _CachingLogEntriesForSummary = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The lock covers only fetching the reference. The caller gets the live list that
    ''' WriteLogEntry adds to under syncObject.
    ''' </summary>
    Public ReadOnly Property LogEntriesCache As List(Of LogEntry)
        Get
            SyncLock syncObject
                Return _logEntriesCache
            End SyncLock
        End Get
    End Property
    Public ReadOnly Property LogSummaryEntriesCache As List(Of ILogEntry)
        Get
            SyncLock syncObject
                Return _logSummaryEntriesCache
            End SyncLock
        End Get
    End Property
    ''' <summary>
    ''' The CountOf values are raised with Interlocked in IncrementLogLevelCount and set back to 0
    ''' by ResetCounts.
    ''' </summary>
    Public ReadOnly Property CountOfTrace As Integer
        Get
            Return _CountOfTrace
        End Get
    End Property
    Public ReadOnly Property CountOfInfo As Integer
        Get
            Return _CountOfInfo
        End Get
    End Property
    Public ReadOnly Property CountOfWarning As Integer
        Get
            Return _CountOfWarning
        End Get
    End Property
    Public ReadOnly Property CountOfError As Integer
        Get
            Return _CountOfError
        End Get
    End Property
    Public ReadOnly Property CountOfFatal As Integer
        Get
            Return _CountOfFatal
        End Get
    End Property
    Public ReadOnly Property CountOfDebug As Integer
        Get
            Return _CountOfDebug
        End Get
    End Property
    ''' <summary>
    ''' Number of entries queued that SaveLog has not yet taken off the queue.
    ''' </summary>
    Protected ReadOnly Property CountOfQueue As Integer
        Get
            Return logs.Count
        End Get
    End Property

    ''' <summary>
    ''' Uses the entry assembly's name, or the name of the assembly that holds SimpleLogger when
    ''' there is none. For example, an entry assembly named MyApp gives "MyApp.log" with no date or
    ''' time.
    ''' </summary>
    Public Shared Function CreateDefaultFileName() As String
        Return CreateFileName(If(Assembly.GetEntryAssembly(), GetType(SimpleLogger).Assembly).GetName().Name, True, True)
    End Function
    ''' <summary>
    ''' A trailing ".log", then a trailing ".txt", is stripped without regard to case, and only when
    ''' the name is longer than that extension. For example, "app.txt.log" becomes "app" and then
    ''' "app.log". With both flags False the result is "yyyyMMdd_HHmmss_app.log". Date and time are
    ''' read from Date.Now in separate calls. A blank baseName is not stripped and goes into the
    ''' name as it is.
    ''' </summary>
    Public Shared Function CreateFileName(baseName As String, Optional noDateInName As Boolean = False, Optional noTimeInName As Boolean = False) As String
        If String.IsNullOrWhiteSpace(baseName) = False Then
            If baseName.Length > FILE_EXT.Length AndAlso baseName.EndsWith(FILE_EXT, StringComparison.CurrentCultureIgnoreCase) Then
                baseName = baseName.Substring(0, baseName.Length - FILE_EXT.Length)
            End If
            If baseName.Length > ".txt".Length AndAlso baseName.EndsWith(".txt", StringComparison.CurrentCultureIgnoreCase) Then
                baseName = baseName.Substring(0, baseName.Length - ".txt".Length)
            End If
        End If
        Dim result As String
        If noDateInName AndAlso noTimeInName Then
            result = $"{baseName}{FILE_EXT}"
        ElseIf noDateInName Then
            result = $"{GetTimeNow()}_{baseName}{FILE_EXT}"
        ElseIf noTimeInName Then
            result = $"{GetDateNow()}_{baseName}{FILE_EXT}"
        Else
            result = $"{GetDateNow()}_{GetTimeNow()}_{baseName}{FILE_EXT}"
        End If
        Return result
    End Function
    ''' <summary>
    ''' Exact match on one level. A value that combines several flags falls to the unknown name.
    ''' </summary>
    Public Shared Function GetLogLevelName(logLevel As LogLevel) As String
        Dim result As String
        Select Case logLevel
            Case LogLevel.TRACE
                result = LoggerStrings.LogLevelNameTrace
            Case LogLevel.INFO
                result = LoggerStrings.LogLevelNameInfo
            Case LogLevel.WARNING
                result = LoggerStrings.LogLevelNameWarning
            Case LogLevel.ERROR
                result = LoggerStrings.LogLevelNameError
            Case LogLevel.FATAL
                result = LoggerStrings.LogLevelNameFatal
            Case LogLevel.DEBUG
                result = LoggerStrings.LogLevelNameDebug
            Case Else
                result = LoggerStrings.LogLevelNameUnknown
        End Select
        Return result
    End Function
    Private Shared Function GetDateNow() As String
        Return Date.Now.ToString("yyyyMMdd")
    End Function
    Private Shared Function GetTimeNow() As String
        Return Date.Now.ToString("HHmmss")
    End Function
    ''' <summary>
    ''' Returns "" and also clears the summary path when the folder or the file name is blank.
    ''' Otherwise it creates the folder on a pool thread and blocks until that is done. It then adds
    ''' ".log" unless the combined path already ends with it; this check is case-sensitive, so
    ''' "App.LOG" becomes "App.LOG.log".
    ''' </summary>
    Private Function CreateFullPath() As String
        Dim result As String
        If String.IsNullOrWhiteSpace(_Path) Then
            _fullPathSummary = ""
            result = ""
        ElseIf String.IsNullOrWhiteSpace(_FileName) Then
            _fullPathSummary = ""
            result = ""
        Else
            Task.Run(
                Sub()
                    If Not Directory.Exists(_Path) Then
                        Directory.CreateDirectory(_Path)
                    End If
                End Sub).Wait()
            Dim res As String = IO.Path.Combine(_Path, _FileName)
            If Not res.EndsWith(FILE_EXT) Then
                res &= FILE_EXT
            End If
            _fullPathSummary = CreateFullPathSummary(res)
            result = res
        End If
        Return result
    End Function
    ''' <summary>
    ''' The path always ends in ".log" here, so dropping its last four characters removes just the
    ''' extension. For example, "C:\logs\MyApp.log" gives "C:\logs\MyAppSummary.log".
    ''' </summary>
    Private Shared Function CreateFullPathSummary(path As String) As String
        Dim result As String
        If String.IsNullOrWhiteSpace(path) Then
            result = ""
        Else
            result = path.Substring(0, path.Length - FILE_EXT.Length) & SUMMARY_SUFFIX & FILE_EXT
        End If
        Return result
    End Function

    ''' <summary>
    ''' Counts go back to zero and numbering starts again at 1. Both caches are emptied, then both
    ''' files are deleted on a pool thread, and the caller blocks until that finishes.
    ''' </summary>
    Public Sub DeleteLog()
        ResetCounts()
        Me.LogEntriesCache.Clear()
        Me.LogSummaryEntriesCache.Clear()
        Task.Run(
            Sub()
                If String.IsNullOrWhiteSpace(FullPath) = False AndAlso File.Exists(FullPath) Then
                    File.Delete(FullPath)
                End If
                If String.IsNullOrWhiteSpace(FullPathSummary) = False AndAlso File.Exists(FullPathSummary) Then
                    File.Delete(FullPathSummary)
                End If
            End Sub).Wait()
    End Sub
    Private Sub ResetCounts()
        logCount = 0
        _CountOfTrace = 0
        _CountOfInfo = 0
        _CountOfWarning = 0
        _CountOfError = 0
        _CountOfFatal = 0
        _CountOfDebug = 0
    End Sub

    ''' <summary>
    ''' Every level method works the same way: the entry goes ahead only if its flag is set in
    ''' WriteLogLevel. The LogEntry overloads reject Nothing before they check the level.
    ''' </summary>
    Public Sub Trace(text As String)
        If Me.WriteLogLevel.HasFlag(LogLevel.TRACE) = True Then
            WriteFormattedLog(LogLevel.TRACE, text, Nothing)
        End If
    End Sub
    Public Sub Trace(logEntry As LogEntry)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        If Me.WriteLogLevel.HasFlag(LogLevel.TRACE) = True Then
            WriteFormattedLog(LogLevel.TRACE, logEntry, Nothing)
        End If
    End Sub
    Public Sub Info(text As String)
        If Me.WriteLogLevel.HasFlag(LogLevel.INFO) = True Then
            WriteFormattedLog(LogLevel.INFO, text, Nothing)
        End If
    End Sub
    Public Sub Info(logEntry As LogEntry)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        If Me.WriteLogLevel.HasFlag(LogLevel.INFO) = True Then
            WriteFormattedLog(LogLevel.INFO, logEntry, Nothing)
        End If
    End Sub
    Public Sub Warning(text As String)
        If Me.WriteLogLevel.HasFlag(LogLevel.WARNING) = True Then
            WriteFormattedLog(LogLevel.WARNING, text, Nothing)
        End If
    End Sub
    Public Sub Warning(logEntry As LogEntry)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        If Me.WriteLogLevel.HasFlag(LogLevel.WARNING) = True Then
            WriteFormattedLog(LogLevel.WARNING, logEntry, Nothing)
        End If
    End Sub
    Public Sub [Error](text As String)
        If Me.WriteLogLevel.HasFlag(LogLevel.ERROR) = True Then
            WriteFormattedLog(LogLevel.ERROR, text, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Logs the exception with empty text; the entry takes its content from the exception.
    ''' </summary>
    Public Sub [Error](ex As Exception)
        If Me.WriteLogLevel.HasFlag(LogLevel.ERROR) = True Then
            WriteFormattedLog(LogLevel.ERROR, "", ex)
        End If
    End Sub
    Public Sub [Error](errorText As String, innerEx As Exception)
        If Me.WriteLogLevel.HasFlag(LogLevel.ERROR) = True Then
            WriteFormattedLog(LogLevel.ERROR, errorText, innerEx)
        End If
    End Sub
    Public Sub [Error](logEntry As LogEntry)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        If Me.WriteLogLevel.HasFlag(LogLevel.ERROR) = True Then
            WriteFormattedLog(LogLevel.ERROR, logEntry, Nothing)
        End If
    End Sub
    Public Sub [Error](logEntry As LogEntry, innerEx As Exception)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        If Me.WriteLogLevel.HasFlag(LogLevel.ERROR) = True Then
            WriteFormattedLog(LogLevel.ERROR, logEntry, innerEx)
        End If
    End Sub
    Public Sub Fatal(text As String)
        If Me.WriteLogLevel.HasFlag(LogLevel.FATAL) = True Then
            WriteFormattedLog(LogLevel.FATAL, text, Nothing)
        End If
    End Sub
    Public Sub Fatal(ex As Exception)
        If Me.WriteLogLevel.HasFlag(LogLevel.FATAL) = True Then
            WriteFormattedLog(LogLevel.FATAL, "", ex)
        End If
    End Sub
    Public Sub Fatal(errorText As String, innerEx As Exception)
        If Me.WriteLogLevel.HasFlag(LogLevel.FATAL) = True Then
            WriteFormattedLog(LogLevel.FATAL, errorText, innerEx)
        End If
    End Sub
    Public Sub Fatal(logEntry As LogEntry)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        If Me.WriteLogLevel.HasFlag(LogLevel.FATAL) = True Then
            WriteFormattedLog(LogLevel.FATAL, logEntry, Nothing)
        End If
    End Sub
    Public Sub Fatal(logEntry As LogEntry, innerEx As Exception)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        If Me.WriteLogLevel.HasFlag(LogLevel.FATAL) = True Then
            WriteFormattedLog(LogLevel.FATAL, logEntry, innerEx)
        End If
    End Sub

    Public Sub Debug(text As String)
        If Me.WriteLogLevel.HasFlag(LogLevel.DEBUG) = True Then
            WriteFormattedLog(LogLevel.DEBUG, text, Nothing)
        End If
    End Sub
    Public Sub Debug(logEntry As LogEntry)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        If Me.WriteLogLevel.HasFlag(LogLevel.DEBUG) = True Then
            WriteFormattedLog(LogLevel.DEBUG, logEntry, Nothing)
        End If
    End Sub

    Private Sub WriteFormattedLog(level As LogLevel, text As String, exception As Exception)
        WriteLogEntry(New LogEntry(level, text, exception))
    End Sub
    ''' <summary>
    ''' Overwrites the level and exception on the caller's entry object, so the level passed in wins
    ''' over any value the entry already had.
    ''' </summary>
    Private Sub WriteFormattedLog(level As LogLevel, logEntry As LogEntry, exception As Exception)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        logEntry.SetLogLevel(level)
        logEntry.SetException(exception)
        WriteLogEntry(logEntry)
    End Sub
    ''' <summary>
    ''' Runs on the caller's thread: it numbers, caches and counts the entry, then raises TextWrited
    ''' before queueing it. Only the file write is done in the background.
    ''' </summary>
    Private Sub WriteLogEntry(logEntry As LogEntry)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        Interlocked.Increment(logCount)
        logEntry.SetNumber(logCount)
        ' Only entries logged while caching is on reach the summary. Entries logged earlier are
        ' not added afterwards.
        If Me.CachingLogEntriesForSummary Then
            SyncLock syncObject
                _logEntriesCache.Add(logEntry)
            End SyncLock
        End If

        IncrementLogLevelCount(logEntry.LogLevel)

        OnTextWrited(logEntry)

        ' The lock keeps a drain from ending between the enqueue and the flag check below.
        SyncLock syncObject
            logs.Enqueue(logEntry)
            writeFinishedEvent.Reset()

            ' Only the caller that moves the flag from 0 to 1 starts a drain. Later callers just
            ' queue, and the running drain picks up their entries.
            If Interlocked.CompareExchange(writeInProgress, 1, 0) = 0 Then
                Task.Run(New Action(AddressOf SaveLog))
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' A level that matches none of the six cases is logged but not counted.
    ''' </summary>
    Private Sub IncrementLogLevelCount(logLevel As LogLevel)
        Select Case logLevel
            Case LogLevel.TRACE
                Interlocked.Increment(_CountOfTrace)
            Case LogLevel.INFO
                Interlocked.Increment(_CountOfInfo)
            Case LogLevel.WARNING
                Interlocked.Increment(_CountOfWarning)
            Case LogLevel.ERROR
                Interlocked.Increment(_CountOfError)
            Case LogLevel.FATAL
                Interlocked.Increment(_CountOfFatal)
            Case LogLevel.DEBUG
                Interlocked.Increment(_CountOfDebug)
        End Select
    End Sub
    ''' <summary>
    ''' Derived classes can override this to write each entry somewhere else. SaveLog calls it once
    ''' for each dequeued entry, on a pool thread.
    ''' </summary>
    Protected Overridable Sub WriteEntryToLog(logEntry As LogEntry)
        WriteLine(logEntry.GetFormattedText(False), Me.FullPath, True)
    End Sub
    ''' <summary>
    ''' Opens, appends and closes the file for each line. Empty text still opens, and so creates,
    ''' the file but writes nothing. Any failure is thrown again as InvalidOperationException, and
    ''' that is the type SaveLog catches.
    ''' </summary>
    Private Shared Sub WriteLine(text As String, filePath As String, Optional append As Boolean = True)
        Try
            Using sr = New StreamWriter(filePath, append, System.Text.Encoding.UTF8)
                If String.IsNullOrEmpty(text) = False Then
                    sr.WriteLine(text)
                End If
            End Using
        Catch ex As Exception
            Throw New InvalidOperationException("Fehler beim Schreiben ins Log-File.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the core on a pool thread and blocks the caller on Result until it ends. It returns
    ''' False when another summary is running, when caching is off, or when the cache is empty.
    ''' </summary>
    Public Overridable Function CreateSummary(Optional smryLogLevel As LogLevel = LogLevel.SUMMARY) As Boolean
        Return Task.Run(Function() CreateSummaryCore(smryLogLevel)).Result
    End Function
    Private Function CreateSummaryCore(smryLogLevel As LogLevel) As Boolean
        If Interlocked.CompareExchange(writeSmryInProgress, 1, 0) <> 0 Then Return False
        ' Waits for the current drain, so the summary starts only after queued entries have
        ' reached the log file.
        WaitUntilFileIsWritten()
        Try
            ' Reset while the summary is written, so WaitUntilFileIsWritten callers also wait for
            ' the summary. The Finally block sets the event again on every path, including the
            ' early False returns.
            writeFinishedEvent.Reset()
            Me.LogSummaryEntriesCache.Clear()
            ' The old summary and its entry cache are cleared even when the method then returns
            ' False because there is nothing to summarize. File.Delete does not throw when the
            ' file does not exist.
            If String.IsNullOrWhiteSpace(FullPathSummary) = False Then
                File.Delete(FullPathSummary)
            End If
            If Me.CachingLogEntriesForSummary = False Then Return False
            If Me.LogEntriesCache.Count = 0 Then Return False
            ' The summary reads a copy, taken under the lock, as other threads keep logging.
            Dim cachedEntries As List(Of LogEntry)
            SyncLock syncObject
                cachedEntries = LogEntriesCache.ToList()
            End SyncLock
            Using sr = New StreamWriter(FullPathSummary, True, System.Text.Encoding.UTF8)
                sr.WriteLine("Protokoll Zusammenfassung - " & Date.Now.ToString("G"))
                ' Sections appear in a fixed order: FATAL, ERROR, WARNING, INFO, DEBUG, TRACE.
                ' Each appears only if its flag is set in smryLogLevel.
                If smryLogLevel.HasFlag(LogLevel.FATAL) = True Then
                    Dim fatals As List(Of LogEntry) = cachedEntries.Where(Function(itm) itm IsNot Nothing AndAlso itm.LogLevel = LogLevel.FATAL).ToList
                    WriteSummary(sr, LogLevel.FATAL, fatals)
                End If
                If smryLogLevel.HasFlag(LogLevel.ERROR) = True Then
                    Dim errors As List(Of LogEntry) = cachedEntries.Where(Function(itm) itm IsNot Nothing AndAlso itm.LogLevel = LogLevel.ERROR).ToList
                    WriteSummary(sr, LogLevel.ERROR, errors)
                End If
                If smryLogLevel.HasFlag(LogLevel.WARNING) = True Then
                    Dim warnings As List(Of LogEntry) = cachedEntries.Where(Function(itm) itm IsNot Nothing AndAlso itm.LogLevel = LogLevel.WARNING).ToList
                    WriteSummary(sr, LogLevel.WARNING, warnings)
                End If
                If smryLogLevel.HasFlag(LogLevel.INFO) = True Then
                    Dim infos As List(Of LogEntry) = cachedEntries.Where(Function(itm) itm IsNot Nothing AndAlso itm.LogLevel = LogLevel.INFO).ToList
                    WriteSummary(sr, LogLevel.INFO, infos)
                End If
                If smryLogLevel.HasFlag(LogLevel.DEBUG) = True Then
                    Dim debugs As List(Of LogEntry) = cachedEntries.Where(Function(itm) itm IsNot Nothing AndAlso itm.LogLevel = LogLevel.DEBUG).ToList
                    WriteSummary(sr, LogLevel.DEBUG, debugs)
                End If
                If smryLogLevel.HasFlag(LogLevel.TRACE) = True Then
                    Dim traces As List(Of LogEntry) = cachedEntries.Where(Function(itm) itm IsNot Nothing AndAlso itm.LogLevel = LogLevel.TRACE).ToList
                    WriteSummary(sr, LogLevel.TRACE, traces)
                End If
            End Using
            Return True
        Finally
            Interlocked.Exchange(writeSmryInProgress, 0)
            writeFinishedEvent.Set()
        End Try
    End Function
    ''' <summary>
    ''' An empty list writes nothing. Otherwise the section is a blank line, a header line with the
    ''' level name and the count between two rows of 80 asterisks, then the entries, then a closing
    ''' row of asterisks. For example, three errors give a header that ends in ": 3". Each entry
    ''' written is also added to LogSummaryEntriesCache.
    ''' </summary>
    Private Sub WriteSummary(writer As StreamWriter, level As LogLevel, list As List(Of LogEntry))
        If list IsNot Nothing AndAlso list.Count <> 0 Then
            Dim countLabel = " - " & LoggerStrings.Count & ": "
            writer.WriteLine()
            writer.WriteLine(StrDup(80, "*"c))
            writer.WriteLine(GetLogLevelName(level) & countLabel & list.Count.ToString())
            writer.WriteLine(StrDup(80, "*"c))
            For Each entry In list
                Me.LogSummaryEntriesCache.Add(entry)
                writer.WriteLine(entry.GetFormattedText(True))
            Next
            writer.WriteLine(StrDup(80, "*"c))
        End If
    End Sub

    ''' <summary>
    ''' Blocks until no drain and no summary is running. It returns at once if nothing has been
    ''' queued since the last drain ended.
    ''' </summary>
    Public Sub WaitUntilFileIsWritten()
        writeFinishedEvent.Wait()
    End Sub

    ''' <summary>
    ''' Handlers run on the logging thread before the entry is queued, so a slow handler slows down
    ''' each log call.
    ''' </summary>
    Protected Overridable Sub OnTextWrited(logEntry As LogEntry)
        If logEntry Is Nothing Then Throw New ArgumentNullException("logEntry")
        RaiseEvent TextWrited(Me, New TextWritedEventArgs(logEntry))
    End Sub

    ''' <summary>
    ''' Only records that the instance has been disposed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If (Not disposedValue) Then
            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Async Sub, started through Task.Run with an Action. The drain loop runs until TryDequeue
    ''' finds the queue empty.
    ''' </summary>
    Private Async Sub SaveLog()
        Await Task.Run(
            Sub()
                If logs.Count > 0 Then
                    Dim dequeued As Boolean = True
                    While dequeued
                        Dim dequeuedEntry As LogEntry = Nothing
                        dequeued = logs.TryDequeue(dequeuedEntry)
                        Try
                            If dequeued = True Then Call WriteEntryToLog(dequeuedEntry)
                        Catch ex As InvalidOperationException
                            ' A failed write loses only its own entry; the drain goes on.
                        End Try
                    End While
                End If
            End Sub)
        ' The flag is cleared only once the queue is empty, under the lock WriteLogEntry takes,
        ' so an entry queued meanwhile is drained by a new pass and never left behind.
        SyncLock syncObject
            If logs.IsEmpty Then
                Interlocked.Exchange(writeInProgress, 0)
                writeFinishedEvent.Set()
            Else
                Task.Run(New Action(AddressOf SaveLog))
            End If
        End SyncLock
    End Sub

End Class
