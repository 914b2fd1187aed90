' Runs an asynchronous import of a booking XML file chosen by the user, with an optional log file,
' and reports the outcome through TaskResult and the form's DialogResult. Clicking import raises
' XmlImportBookingClick and then ImportBookingAsync validates the paths, clears the old log, locks
' the controls, starts the elapsed-time timer and awaits ReadXml.StartBooking before closing the
' form. The shared ReadXml.CloseWin flag tells the Closing handler whether an import is running.
' The result field and CancelToken link the import to closing: Closing turns the result into a
' DialogResult and can cancel a running import.
Imports System.ComponentModel
Imports Ixtelix.Obolus.Api

Public Class FormBookingXmlImport

    'Suffix, der an das txtPath angehängt wird, damit das setting angesprochen werden kann
    Const SUFFIX = "Booking"

    'Variables TimeLabel
    Private hr As Integer
    Private min As Integer
    Private sec As Integer

    ''' <summary>
    ''' Created only just before the parser starts, so a close before that point finds Nothing and
    ''' has nothing to cancel.
    ''' </summary>
    Private CancelToken As Threading.CancellationTokenSource

    'Variable um Status des Imports zu setzen
    Private result As Boolean


    Private _Application As Application


    ''' <summary>
    ''' Replaced by the parser's result after a successful await; otherwise created lazily by
    ''' TaskResult.
    ''' </summary>
    Private _taskResult As ImportTaskResult
    ''' <summary>
    ''' Raised with the form's window handle as Int32 before the import begins.
    ''' </summary>
    Public Event XmlImportBookingClick As ImportBookingClick

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ' Labels leeren.
        lbStepBooking.Text = ""
        lbTimeBooking.Text = ""
        lbProgressBooking.Text = ""

        'Maximieren Button deaktivieren
        MaximizeBox = False

        'Status für Protokolldatei CheckBox prüfen
        LogCheckedChanged(CkLogFileBooking)

        'Closing soll in Post... summary geprüft werden
        ReadXml.CloseWin = True

        'Falls der Suffix in MySettings nicht vorhanden ist, muss der LogFilePath vom Designer geholt werden.

        My.Settings.LogFilePathBooking = Utils.UpdateLogFileName(My.Settings.LogFilePathBooking, SUFFIX)
        My.Settings.Save()

    End Sub


    Public Property Application As Application
        Get
            Return _Application
        End Get
        Set(ByVal value As Application)
            _Application = value
        End Set
    End Property

    Friend ReadOnly Property TaskResult As ImportTaskResult
        Get
            ' Lazy creation lets ImportBookingAsync set StartTime and IsSuccessfully even when the
            ' parser threw and never supplied its own result.
            If _taskResult Is Nothing Then
                _taskResult = New ImportTaskResult
            End If
            Return _taskResult
        End Get
    End Property


    Private Sub DisableComponents()


        Utils.SetWaitCursor()

        BtnImportBooking.Enabled = False
        txtPathImportBooking.Enabled = False
        BtnBrowseBooking.Enabled = False
        TxtLogFileBooking.Enabled = False
        BtnLogFileBooking.Enabled = False
        CkLogFileBooking.Enabled = False

        'Erstelle Startzeit für Timer und starte TimerObject    
        hr = 0
        min = 0
        sec = 0

        TimerXmlImportBooking.Enabled = True
        TimerXmlImportBooking.Start()

    End Sub

    Private Sub LogCheckedChanged(ckLogFile As CheckBox)
        If ckLogFile.Checked Then
            TxtLogFileBooking.Enabled = True
            BtnLogFileBooking.Enabled = True
        Else
            TxtLogFileBooking.Enabled = False
            BtnLogFileBooking.Enabled = False
        End If
    End Sub


    Private Function ValidationMix() As Boolean

        If Utils.ValidationPathEmpty(txtPathImportBooking.Text, False) Then
            Return False
        End If

        If Not Utils.ExistFile(txtPathImportBooking.Text) Then
            Return False
        End If

        ' The log path is validated only when logging is switched on; otherwise an empty log path
        ' is accepted.
        If CkLogFileBooking.Checked Then

            If Utils.ValidationPathEmpty(TxtLogFileBooking.Text, True) Then
                Return False
            End If

        End If

        Return True

    End Function


    Protected Friend Overridable Sub OnImportBookingClick()
        RaiseEvent XmlImportBookingClick(Handle.ToInt32())
    End Sub


    Private Sub BtnBrowseBooking_Click(sender As Object, e As EventArgs) Handles BtnBrowseBooking.Click

        Using ofdImport As New OpenFileDialog()

            Dim strInitPath As String = ""

            ' Falls back to the documents path when the box is empty or its folder no longer
            ' exists, so the dialog never opens in a missing directory.
            If String.IsNullOrWhiteSpace(txtPathImportBooking.Text) OrElse Not IO.Directory.Exists(IO.Path.GetDirectoryName(txtPathImportBooking.Text)) Then
                strInitPath = $"{Utils.GetPathDoc(Application)}"

            Else
                strInitPath = IO.Path.GetDirectoryName(txtPathImportBooking.Text)

            End If


            ofdImport.Title = "Importdatei für Buchungen wählen"
            ofdImport.InitialDirectory = strInitPath
            ofdImport.DefaultExt = ".xml"
            ofdImport.Filter = "XML Dateien|*.xml"

            If ofdImport.ShowDialog = Windows.Forms.DialogResult.OK Then
                My.Settings.LastBookingPath = ofdImport.FileName
                My.Settings.Save()

            End If
        End Using


    End Sub


    Private Sub BtnImportBooking_Click(sender As Object, e As EventArgs) Handles BtnImportBooking.Click

        Utils.SetWaitCursor()
        OnImportBookingClick()

        ' ImportBookingAsync is an Async Sub, so it returns at its first Await and the wait cursor
        ' is removed while the import is still running.
        ImportBookingAsync()

        Utils.RemoveWaitCursor()

    End Sub


    Private Sub BtnLogFileBooking_Click(sender As Object, e As EventArgs) Handles BtnLogFileBooking.Click


        Using svdLogFile As New SaveFileDialog()

            svdLogFile.Title = "Protokolldatei speichern unter"

            Dim strInitPath As String = ""

            If String.IsNullOrWhiteSpace(TxtLogFileBooking.Text) OrElse Not IO.Directory.Exists(IO.Path.GetDirectoryName(TxtLogFileBooking.Text)) Then
                strInitPath = $"{Utils.GetPathDoc(Application)}"

            Else
                strInitPath = IO.Path.GetDirectoryName(TxtLogFileBooking.Text)

            End If

            svdLogFile.DefaultExt = ".txt"
            svdLogFile.Filter = "Textdateien (.txt)|*.txt"
            svdLogFile.InitialDirectory = strInitPath
            svdLogFile.FileName = Utils.GetLogfileName(SUFFIX)
            svdLogFile.CheckFileExists = False

            If svdLogFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                My.Settings.LogFilePathBooking = svdLogFile.FileName
                My.Settings.Save()

            End If
        End Using

    End Sub

    Private Sub BtnSchliessenBooking_Click(sender As Object, e As EventArgs) Handles BtnSchliessenBooking.Click

        Close()

    End Sub


    Private Sub TimerXmlImportBooking_Tick(sender As Object, e As EventArgs) Handles TimerXmlImportBooking.Tick
        'Textausgabe für lblTimeBooking. TimerXmlImportBooking. Lässt die Zeit in Label auf Form laufen.


        sec = sec + 1


        ' Carries are applied on the same tick, in this order. From 0:59:59 the display shows
        ' 1 Std : 0 min : 0 sek.
        If sec = 60 Then
            sec = 0
            min = min + 1
        End If
        If min = 60 Then
            min = 0
            hr = hr + 1
        End If
        ' After 23:59:59 the next tick carries through seconds and minutes to 24 hours, which
        ' resets everything, so the label shows 0 Std : 0 min : 0 sek.
        If hr = 24 Then
            hr = 0
            min = 0
            sec = 0
        End If

        Utils.SetLabelValue(lbTimeBooking, $"{hr} Std : {min} min : {sec} sek")

    End Sub


    Private Sub CbLogFileBooking_CheckedChanged(sender As Object, e As EventArgs) Handles CkLogFileBooking.CheckedChanged

        LogCheckedChanged(CkLogFileBooking)

    End Sub


    Private Sub FormBookingXmlImport_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        ' DialogResult is fixed before the confirmation, so cancelling a running import (result
        ' still False) closes with Cancel.
        If result Then
            DialogResult = DialogResult.OK
        Else
            DialogResult = DialogResult.Cancel
        End If

        Utils.RemoveWaitCursor()

        ' CloseWin is False only while an import runs; then the user must confirm. Yes stops the
        ' timer and signals cancellation; No keeps the form open.
        If ReadXml.CloseWin = False Then
            Select Case Utils.QuestionError("Wollen Sie den import wirklich Abbrechen?", "Abbrechen")

                Case MsgBoxResult.Yes

                    TimerXmlImportBooking.Enabled = False
                    TimerXmlImportBooking.Stop()

                    If CancelToken Is Nothing Then Exit Select

                    CancelToken.Cancel()

                Case MsgBoxResult.No

                    e.Cancel = True

            End Select

        End If

    End Sub

    Private Sub FormBookingXmlImport_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Utils.RemoveWaitCursor()

    End Sub

    Private Async Sub ImportBookingAsync()

        ' Saved before validation, so current settings are kept even when validation fails and the
        ' method exits.
        My.Settings.Save()

        'Validation
        If Not ValidationMix() Then
            result = False
            Exit Sub
        End If

        'Pfade für Import
        Dim strPath As String = txtPathImportBooking.Text
        Dim strLogFile As String

        If CkLogFileBooking.Checked Then
            strLogFile = TxtLogFileBooking.Text
            ' An existing log is deleted so each run writes a fresh file. If deletion fails, the
            ' method exits before CloseWin or the controls change, so the form stays usable.
            If Not String.IsNullOrWhiteSpace(strLogFile) AndAlso IO.File.Exists(strLogFile) Then
                Try
                    IO.File.Delete(strLogFile)
                Catch ex As Exception
                    Utils.MessageError(ex.Message.ToString())
                    result = False
                    Exit Sub
                End Try
            End If
        Else
            strLogFile = ""
        End If

        ' From here on, closing the form asks for confirmation and can cancel the import.
        ReadXml.CloseWin = False

        Dim startTime As Date = Date.Now

        Try

            DisableComponents()

            Logs.CheckFile(strLogFile)

            Logs.AddTextToFile(strLogFile, Utils.LogInit(SUFFIX))
            ' Header row for the per-booking lines the parser writes to the log.
            Logs.AddTextToFile(strLogFile, "| (#) | TransactionId | Account | CostCenterId | Amount  ")

            CancelToken = New Threading.CancellationTokenSource
            Dim xmlParser As ReadXml = New ReadXml(Application)

            ' The parser receives the progress bar, labels and timer so it can update the UI
            ' itself during the import.
            xmlParser.AddComponentsBooking(Me, strPath, strLogFile, ProgressBarXmlBooking, lbStepBooking, lbProgressBooking, TimerXmlImportBooking, lbTimeBooking)

            ' The token created just above is passed in, so a confirmed close in the Closing
            ' handler can stop this awaited import.
            result = Await xmlParser.StartBooking(CancelToken)

            _taskResult = xmlParser.TaskResult

        Catch ex As Exception

            Logs.AddLogCatch(strLogFile, "XmlFileToNodeListBooking", ex, Me.GetType().Name)
            Utils.MessageError(ex.Message)
            ' Set so that the Close below does not ask the user to confirm cancelling an import
            ' that has already failed.
            ReadXml.CloseWin = True
            result = False

        End Try


        ' Filled on both success and exception paths; on failure the lazy getter supplies a fresh
        ' ImportTaskResult.
        TaskResult.StartTime = startTime
        TaskResult.IsSuccessfully = result

        ' Triggers the Closing handler, which maps result to OK or Cancel for the caller.
        Close()


    End Sub

End Class
