Imports Ixtelix.Core.Logging

Public Class LoggingTests

    <Fact>
    Public Sub WritesFilteredLevelsCountsAndSummaryBlocks()
        ' A folder of its own per test; it is deleted recursively only after the Using block has
        ' disposed the logger and released its file.
        Dim folder = Path.Combine(Path.GetTempPath(), "obolus-log-" & Guid.NewGuid().ToString("N"))
        Using logger As New SimpleLogger()
            logger.Path = folder
            logger.FileName = "job"
            ' INFO is not in the flags, so Info entries are neither written nor counted, as
            ' CountOfInfo 0 shows.
            logger.WriteLogLevel = LogLevel.WARNING Or LogLevel.ERROR Or LogLevel.DEBUG
            ' Caching must be on for CreateSummary to produce a summary; the second test shows it
            ' returns False without it.
            logger.CachingLogEntriesForSummary = True
            logger.Info("not written")
            logger.Debug("debug one")
            logger.Warning("warning one")
            logger.Warning("warning two")
            logger.Error("error one", New InvalidOperationException("boom"))
            ' The counts and the file are read only after waiting for the writes to finish.
            logger.WaitUntilFileIsWritten()

            Assert.Equal(0, logger.CountOfInfo)
            Assert.Equal(1, logger.CountOfDebug)
            Assert.Equal(2, logger.CountOfWarning)
            Assert.Equal(1, logger.CountOfError)
            Dim lines = File.ReadAllLines(logger.FullPath)
            ' Four written entries give five lines: the exception's message "boom" is on the
            ' fifth, after the error entry, and the first line starts with the zero-padded counter
            ' 00001.
            Assert.Equal(5, lines.Length)
            Assert.DoesNotContain(lines, Function(l) l.Contains("not written"))
            Assert.StartsWith("00001", lines(0))
            Assert.Contains("boom", lines(4))

            ' Only the levels asked for get a block, fatal/error/warning/info/debug/trace in that order.
            Assert.True(logger.CreateSummary(LogLevel.ERROR Or LogLevel.WARNING))
            Dim summary = File.ReadAllText(logger.FullPathSummary)
            ' The summary file name is FileName followed by Summary.log.
            Assert.EndsWith("jobSummary.log", logger.FullPathSummary)
            Dim errorAt = summary.IndexOf("Fehler - Anzahl: 1")
            Dim warningAt = summary.IndexOf("Warnung - Anzahl: 2")
            ' InRange from 0 to warningAt checks both that the error block exists and that it
            ' comes before the warning block.
            Assert.InRange(errorAt, 0, warningAt)
            Assert.DoesNotContain("debug one", summary)
            Assert.Equal(3, logger.LogSummaryEntriesCache.Count)
        End Using
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub SummaryIsRefusedWithoutCachingAndOldSummaryIsRemoved()
        Dim folder = Path.Combine(Path.GetTempPath(), "obolus-log-" & Guid.NewGuid().ToString("N"))
        Using logger As New SimpleLogger()
            logger.Path = folder
            logger.CachingLogEntriesForSummary = True
            logger.Error("first")
            Assert.True(logger.CreateSummary())
            Assert.True(File.Exists(logger.FullPathSummary))
            logger.CachingLogEntriesForSummary = False
            ' With caching off, CreateSummary returns False and also deletes the summary file left
            ' from before.
            Assert.False(logger.CreateSummary())
            Assert.False(File.Exists(logger.FullPathSummary))
        End Using
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub AFailedWriteLosesOnlyItsEntryAndLoggingGoesOn()
        Dim folder = Path.Combine(Path.GetTempPath(), "obolus-log-" & Guid.NewGuid().ToString("N"))
        Using logger As New SimpleLogger()
            logger.Path = folder
            ' The folder is removed after Path is set, so the first write has nowhere to go.
            Directory.Delete(folder, True)
            logger.Error("lost")
            ' Waiting through Task.Run with a five-second limit turns a hung writer into a failed
            ' assertion instead of a blocked test.
            Assert.True(Task.Run(AddressOf logger.WaitUntilFileIsWritten).Wait(5000))
            Directory.CreateDirectory(folder)
            logger.Error("written")
            logger.WaitUntilFileIsWritten()
            ' Exactly one line: the lost entry is not written later, and logging continued once
            ' the folder was back.
            Assert.Contains("written", Assert.Single(File.ReadAllLines(logger.FullPath)))
        End Using
        Directory.Delete(folder, True)
    End Sub

End Class
