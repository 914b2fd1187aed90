' Shared helpers for the import dialogs: message boxes, setters for labels and progress bars,
' conversions of imported text fields, and building log-file names and headers. GetPathDoc picks a
' folder from the selected business year's first Fibu connection and falls back to the Personal
' folder. UpdateLogFileName then keeps only that path's directory and adds a dated log-file name.
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Api

Friend Class Utils

    ''' <summary>
    ''' Returns True when the value is Nothing or empty, after showing an error that names either
    ''' the log file or the import file.
    ''' </summary>
    Public Shared Function ValidationPathEmpty(value As String, isLogPath As Boolean) As Boolean
        If String.IsNullOrEmpty(value) Then
            If isLogPath Then
                MessageError("Es wurde keine Log-Datei angegeben.")
            Else
                MessageError("Es wurde keine Import-Datei angegeben.")
            End If
            Return True
        End If
        Return False
    End Function

    Public Shared Sub MessageInformation(sms As String)
        MsgBox(sms, MsgBoxStyle.Information, "Datenimport")
    End Sub

    Public Shared Sub MessageError(sms As String)
        MsgBox(sms, MsgBoxStyle.Exclamation, "Datenimport")
    End Sub

    Public Shared Sub SetLabelValue(label As Label, value As String)
        label.Text = value
    End Sub

    Public Shared Sub SetProgressBarValue(pb As ProgressBar, value As Integer)
        pb.Value = value
    End Sub

    Public Shared Sub SetProgressBarMinimum(pb As ProgressBar, value As Integer)
        pb.Minimum = value
    End Sub

    Public Shared Sub SetProgressBarMaximum(pb As ProgressBar, value As Integer)
        pb.Maximum = value
    End Sub

    ''' <summary>
    ''' "C" maps to Credit and "D" to Debit; any other value, including Nothing, gives None.
    ''' </summary>
    Public Shared Function CastBalanceTypes(value As String) As BalanceTypes
        Select Case value
            Case "C" : Return BalanceTypes.Credit
            Case "D" : Return BalanceTypes.Debit
            Case Else : Return BalanceTypes.None
        End Select
    End Function

    ''' <summary>
    ''' Nothing or "" gives 0; otherwise CInt converts the text, so non-numeric text throws
    ''' InvalidCastException.
    ''' </summary>
    Friend Shared Function CastDocumentNumber(value As String) As Integer
        If String.IsNullOrEmpty(value) Then
            Return 0
        Else
            Return CInt(value)
        End If
    End Function

    ''' <summary>
    ''' Empty input returns Nothing, which for a Date is the default value DateTime.MinValue;
    ''' otherwise CDate parses with the current culture and throws on unparsable text.
    ''' </summary>
    Friend Shared Function CastCreationDate(value As String) As Date
        If String.IsNullOrEmpty(value) Then
            Return Nothing
        Else
            Return CDate(value)
        End If
    End Function

    Public Shared Function QuestionError(sms As String, title As String) As MsgBoxResult
        Return MsgBox(sms, MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, title)
    End Function

    Public Shared Function GetTimestamp() As String
        ' Holds only the day, in yyyyMMdd form, so every log file built on the same day with the
        ' same suffix gets the same name.
        Return Date.Now.ToString("yyyyMMdd")
    End Function

    ''' <summary>
    ''' Ermittelt den Pfad der Sicherheitskopie. Normalerweise enthält die Buchungsdatei in Obolus Office bereits
    ''' den Pfad der Sicherungsdatei. Diese kann man dann verwenden, um denselben Pfad bei der Erzeugung der Log-Datei
    ''' zu verwenden.
    ''' </summary>
    Public Shared Function GetPathDoc(app As Ixtelix.Obolus.Api.Application) As String
        If app Is Nothing Then Return System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If app.SelectedBusinessYear Is Nothing Then Return System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If app.SelectedBusinessYear.FibuConnections Is Nothing Then Return System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' Requery refreshes the connection list so that Count and Item(0) reflect the current
        ' state; the first connection's ConnectionInfo is returned as it is, and each missing link
        ' before that falls back to the Personal folder.
        app.SelectedBusinessYear.FibuConnections.Requery()
        If app.SelectedBusinessYear.FibuConnections.Count = 0 Then Return System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Return app.SelectedBusinessYear.FibuConnections.Item(0).ConnectionInfo
    End Function

    Public Shared Function GetLogfileName(suffix As String) As String
        ' A blank suffix drops the middle part: "" gives LogFile_<stamp>.txt, and "X" gives
        ' LogFile_X_<stamp>.txt.
        If String.IsNullOrWhiteSpace(suffix) Then
            Return $"LogFile_{GetTimestamp()}.txt"
        End If
        Return $"LogFile_{suffix}_{GetTimestamp()}.txt"
    End Function

    Public Shared Function UpdateLogFileName(logPath As String, suffix As String) As String
        ' Only the directory of logPath survives. For example, dir\old.txt with suffix "B" becomes
        ' dir\LogFile_B_<stamp>.txt. A blank path returns "" instead of throwing in
        ' GetDirectoryName.
        If String.IsNullOrWhiteSpace(logPath) Then Return ""
        Dim logFileName = GetLogfileName(suffix)

        Return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(logPath), logFileName)
    End Function

    Public Shared Function GetDateTime() As String
        Return DateTime.Now.ToString()
    End Function

    Public Shared Function ExistFile(path As String) As Boolean
        ' Shows an error that quotes the missing path before returning False.
        If System.IO.File.Exists(path) = False Then
            MessageError($"Die Datei ""{path}"" konnte nicht gefunden werden")
            Return False
        End If
        Return True
    End Function

    Friend Shared Function LogInit(nameImport As String) As String
        ' The header has four CRLF-terminated lines: start time, Windows user name, import name
        ' and a separator.
        Dim result = $"Start Datum: {GetDateTime()}{vbCrLf}"
        result += $"Benutzer: {Environment.UserName}{vbCrLf}"
        result += $"Xml Import: {nameImport}{vbCrLf}"
        result += $"====================================================={vbCrLf}"
        Return result
    End Function

    Public Shared Sub ChangeLabelColor(myLbProgress As Label, percentage As String)
        ' The thresholds are checked in rising order, so the last match wins: 60 gives OliveDrab
        ' and 96 gives Green, while 25 or less leaves the color unchanged. Non-numeric text throws
        ' from CInt.
        If CInt(percentage) > 25 Then
            myLbProgress.ForeColor = Color.Olive
        End If
        If CInt(percentage) > 50 Then
            myLbProgress.ForeColor = Color.OliveDrab
        End If
        If CInt(percentage) > 75 Then
            myLbProgress.ForeColor = Color.ForestGreen
        End If
        If CInt(percentage) > 95 Then
            myLbProgress.ForeColor = Color.Green
        End If
    End Sub

    Public Shared Sub SetWaitCursor()
        ' UseWaitCursor applies to all open forms, while Cursor.Current changes the cursor at
        ' once; RemoveWaitCursor undoes both.
        System.Windows.Forms.Application.UseWaitCursor = True
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Shared Sub RemoveWaitCursor()
        System.Windows.Forms.Application.UseWaitCursor = False
        Cursor.Current = Cursors.Default
    End Sub

End Class
