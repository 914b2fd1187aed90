' Provides a dialog that imports cost types and/or cost centers from XML files through ReadXml,
' optionally writing a log file. Checkboxes enable the matching path boxes and browse buttons, and
' the browse dialogs store the chosen files in My.Settings. Clicking import raises
' XmlImportAccountClick, validates the ticked inputs, disables the controls, starts the
' elapsed-time timer and awaits ReadXml.StartAccount with a CancellationTokenSource kept in a
' field. ReadXml.CloseWin is shared state marking a running import: while it is False, closing the
' form asks for confirmation and cancels the token. When the import ends, the form records start
' time and success in TaskResult and closes itself, mapping the result to DialogResult.
Option Explicit On
Option Infer Off

Imports Ixtelix.Obolus.Api
Imports System.IO
Imports System.Threading
Imports Ixtelix.Utilities
Imports Ixtelix.Utilities.Utils.eleDialogTyp
Imports System.ComponentModel
Imports Ixtelix.Utilities.PositionSaver

Public Class FormAccountXmlImport
#Region "Variables"
    ''' <summary>
    ''' Suffix passed to the Utils helpers that name the log file and build its header line.
    ''' </summary>
    Private Const SUFFIX As String = "Account"

    ''' <summary>
    ''' Elapsed-time counters advanced by the timer tick; DisableComponents resets them to zero at
    ''' each import start.
    ''' </summary>
    Private hr As Integer
    Private min As Integer
    Private sec As Integer
    ''' <summary>
    ''' Created fresh for each import in ImportAccountAsync and cancelled from the Closing handler;
    ''' stays Nothing until an import gets that far.
    ''' </summary>
    Private CancelToken As CancellationTokenSource
    ''' <summary>
    ''' Outcome of the last import attempt; the Closing handler turns it into DialogResult OK or
    ''' Cancel.
    ''' </summary>
    Private result As Boolean
#End Region

#Region "Properties"
    Public Property Application As Api.Application

    Private _taskResult As ImportTaskResult

    ''' <summary>
    ''' Created on first read so callers never get Nothing; ImportAccountAsync replaces the backing
    ''' field with the reader's result after StartAccount returns.
    ''' </summary>
    Friend ReadOnly Property TaskResult As ImportTaskResult
        Get
            If _taskResult Is Nothing Then
                _taskResult = New ImportTaskResult
            End If
            Return _taskResult
        End Get
    End Property
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Raised with the form's window handle before every import attempt, including attempts that
    ''' then fail validation.
    ''' </summary>
    Public Event XmlImportAccountClick As ImportAccountClick
#End Region

#Region "Construktor"
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        lbStepAccount.Text = ""
        lbTimeAccount.Text = ""
        lbProgressAccount.Text = ""
        Me.MaximizeBox = False

        ' Check State for componenst
        LogCheckedChanged(CkLogFileAccount)
        KartCheckedChanged(CkKart)
        KstCheckedChanged(CkKst)

        ' Close Window
        ReadXml.CloseWin = True

        ' Dateiname prüfen
        My.Settings.LogFilePathAccCostC = Utils.UpdateLogFileName(My.Settings.LogFilePathAccCostC, SUFFIX)
        ' Saves at once so the adjusted log file name is kept even if no import runs.
        My.Settings.Save()

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Locks every input, the checkboxes included, for the duration of an import and starts the
    ''' elapsed-time display from zero.
    ''' </summary>
    Private Sub DisableComponents()
        Utils.SetWaitCursor()

        ' Import Knopf
        Me.BtnImportAccount.Enabled = False

        ' Importdaten Kontenart
        Me.TxtPathImportKart.Enabled = False
        Me.BtnBrowseKart.Enabled = False
        Me.CkKart.Enabled = False

        ' Importdaten Kostenstellen
        Me.TxtPathImportKst.Enabled = False
        Me.BtnBrowseKst.Enabled = False
        Me.CkKst.Enabled = False

        ' Logdatei Konto
        Me.TxtLogFileAccount.Enabled = False
        Me.BtnLogFileAccount.Enabled = False
        Me.CkLogFileAccount.Enabled = False

        ' Timer Time
        hr = 0
        min = 0
        sec = 0
        ' The counters are reset before the timer starts, so the first tick shows 0 Std : 0 min : 1 sek.
        Me.TimerXmlImportAccount.Enabled = True
        Me.TimerXmlImportAccount.Start()

    End Sub
    ''' <summary>
    ''' Reverses DisableComponents for the path boxes and browse buttons and stops the timer; the
    ''' checkboxes keep their current enabled state.
    ''' </summary>
    Private Sub EnableComponents()

        ' Import Knopf
        Me.BtnImportAccount.Enabled = True

        ' Importdaten Kontenart
        Me.TxtPathImportKart.Enabled = True
        Me.BtnBrowseKart.Enabled = True

        ' Importdaten Kostenstellen
        Me.TxtPathImportKst.Enabled = True
        Me.BtnBrowseKst.Enabled = True

        ' Logdatei Konto
        Me.TxtLogFileAccount.Enabled = True
        Me.BtnLogFileAccount.Enabled = True

        ' Timer Time
        Me.TimerXmlImportAccount.Enabled = False
        Me.TimerXmlImportAccount.Stop()

    End Sub
    ''' <summary>
    ''' Enables the log path box and its browse button only while the checkbox is ticked; the two
    ''' methods below do the same for the cost type and cost center inputs.
    ''' </summary>
    Private Sub LogCheckedChanged(ByVal ckLogFileAccount As CheckBox)
        If ckLogFileAccount.Checked = True Then
            Me.TxtLogFileAccount.Enabled = True
            Me.BtnLogFileAccount.Enabled = True
        Else
            Me.TxtLogFileAccount.Enabled = False
            Me.BtnLogFileAccount.Enabled = False
        End If
    End Sub
    Private Sub KartCheckedChanged(ByVal ckKart As CheckBox)
        If ckKart.Checked = True Then
            Me.TxtPathImportKart.Enabled = True
            Me.BtnBrowseKart.Enabled = True
        Else
            Me.TxtPathImportKart.Enabled = False
            Me.BtnBrowseKart.Enabled = False
        End If
    End Sub
    Private Sub KstCheckedChanged(ByVal ckKst As CheckBox)
        If ckKst.Checked = True Then
            Me.TxtPathImportKst.Enabled = True
            Me.BtnBrowseKst.Enabled = True
        Else
            Me.TxtPathImportKst.Enabled = False
            Me.BtnBrowseKst.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Checks only the sections whose checkbox is ticked and returns False on the first failure.
    ''' Import files must exist, while the log path is only checked for being non-empty. Example:
    ''' Kart ticked with a missing file returns False even when Kst is valid.
    ''' </summary>
    Private Function ValidationMix() As Boolean
        If CkKart.Checked Then
            If Utils.ValidationPathEmpty(TxtPathImportKart.Text, False) Then Return False
            If Not Utils.ExistFile(TxtPathImportKart.Text) Then Return False
        End If

        If CkKst.Checked Then
            If Utils.ValidationPathEmpty(TxtPathImportKst.Text, False) Then Return False
            If Not Utils.ExistFile(TxtPathImportKst.Text) Then Return False
        End If

        If CkLogFileAccount.Checked Then
            If Utils.ValidationPathEmpty(TxtLogFileAccount.Text, True) Then Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Sends the window handle converted to Int32 as the event argument.
    ''' </summary>
    Protected Friend Overridable Sub OnImportAccountClick()
        RaiseEvent XmlImportAccountClick(Me.Handle.ToInt32)
    End Sub
#End Region

#Region "Click Icons Files, Icons Order, Button Import"
    Private Sub BtnBrowseKart_Click(sender As Object, e As EventArgs) Handles BtnBrowseKart.Click
        Using ofd As New OpenFileDialog

            Dim initialPath As String

            ' OrElse keeps blank text away from GetDirectoryName. A bare file name yields an empty
            ' directory, which Directory.Exists rejects, so the dialog falls back to the documents
            ' path from Utils.GetPathDoc.
            If String.IsNullOrWhiteSpace(TxtPathImportKart.Text) OrElse
                Not Directory.Exists(Path.GetDirectoryName(TxtPathImportKart.Text)) Then
                initialPath = $"{Utils.GetPathDoc(Application)}"
            Else
                initialPath = Path.GetDirectoryName(TxtPathImportKart.Text)
            End If

            ofd.Title = "Importdatei für Kostenarten wählen"
            ofd.InitialDirectory = initialPath
            ofd.DefaultExt = ".xml"
            ofd.Filter = "XML Dateien|*.xml"


            If ofd.ShowDialog = DialogResult.OK Then
                ' The chosen file goes to the LastAccountPath setting rather than the text box and
                ' is saved at once.
                My.Settings.LastAccountPath = ofd.FileName
                My.Settings.Save()
            End If

        End Using

    End Sub
    Private Sub BtnBrowseKst_Click(sender As Object, e As EventArgs) Handles BtnBrowseKst.Click
        Using ofd As New OpenFileDialog

            Dim initialPath As String

            ' Same start-folder rule as the cost type browse button.
            If String.IsNullOrWhiteSpace(TxtPathImportKst.Text) OrElse
                Not Directory.Exists(Path.GetDirectoryName(TxtPathImportKst.Text)) Then
                initialPath = $"{Utils.GetPathDoc(Application)}"
            Else
                initialPath = Path.GetDirectoryName(TxtPathImportKst.Text)
            End If

            ofd.Title = "Importdatei für Kostenstellen wählen"
            ofd.InitialDirectory = initialPath
            ofd.DefaultExt = ".xml"
            ofd.Filter = "XML Dateien|*.xml"

            If ofd.ShowDialog = DialogResult.OK Then
                ' Stored under LastCostCenterPath and saved at once.
                My.Settings.LastCostCenterPath = ofd.FileName
                My.Settings.Save()
            End If

        End Using

    End Sub
    Private Sub BtnImportAccount_Click(sender As Object, e As EventArgs) Handles BtnImportAccount.Click
        ' ImportAccountAsync is an Async Sub and is not awaited, so RemoveWaitCursor runs as soon
        ' as it reaches its first Await or exits early, while the import goes on.
        Utils.SetWaitCursor()
        OnImportAccountClick()
        ImportAccountAsync()
        Utils.RemoveWaitCursor()
    End Sub
    Private Sub BtnLogFileAccount_Click(sender As Object, e As EventArgs) Handles BtnLogFileAccount.Click
        Using sfd As New SaveFileDialog
            Dim initialPath As String

            sfd.Title = "Protokolldatei speichern unter"

            If String.IsNullOrWhiteSpace(TxtLogFileAccount.Text) OrElse
                Not Directory.Exists(Path.GetDirectoryName(TxtLogFileAccount.Text)) Then
                initialPath = $"{Utils.GetPathDoc(Application)}"
            Else
                initialPath = Path.GetDirectoryName(TxtLogFileAccount.Text)
            End If

            sfd.DefaultExt = ".txt"
            sfd.Filter = "Textdateien (.txt)|*.txt"
            sfd.InitialDirectory = initialPath
            ' Suggests a generated log name built from SUFFIX; CheckFileExists False lets the user
            ' name a new file.
            sfd.FileName = Utils.GetLogfileName(SUFFIX)
            sfd.CheckFileExists = False

            If sfd.ShowDialog() = DialogResult.OK Then
                My.Settings.LogFilePathAccCostC = sfd.FileName
                My.Settings.Save()
            End If

        End Using
    End Sub
    Private Sub BtnSchliessenAccount_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSchliessenAccount.Click
        Me.Close()
    End Sub
#End Region

#Region "Timers"
    Private Sub TimerXmlImportAccount_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerXmlImportAccount.Tick
        Dim ResultTime As String

        ' Work Time
        sec += 1

        ' Seconds carry into minutes and minutes into hours on the same tick. Example: at
        ' 0 Std : 59 min : 59 sek the next tick shows 1 Std : 0 min : 0 sek.
        If sec = 60 Then
            sec = 0
            min += 1
        End If
        If (min = 60) Then
            min = 0
            hr += 1
        End If
        ' After 23 Std : 59 min : 59 sek, one tick carries up to hr = 24, which this block wraps
        ' to 0 Std : 0 min : 0 sek.
        If hr = 24 Then
            hr = 0
            min = 0
            sec = 0
        End If

        ' Result time
        ResultTime = String.Format("{0} Std : {1} min : {2} sek", hr, min, sec)
        Utils.SetLabelValue(lbTimeAccount, ResultTime)

    End Sub
#End Region

#Region "Changed State for checkbox"
    Private Sub CbLogFileAccount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CkLogFileAccount.CheckedChanged
        LogCheckedChanged(CkLogFileAccount)
    End Sub
    Private Sub CkKst_CheckedChanged(sender As Object, e As EventArgs) Handles CkKst.CheckedChanged
        KstCheckedChanged(CkKst)
    End Sub
    Private Sub CkKart_CheckedChanged(sender As Object, e As EventArgs) Handles CkKart.CheckedChanged
        KartCheckedChanged(CkKart)
    End Sub
#End Region

#Region "Close Form"
    Private Sub FormAccountXmlImport_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' Maps the last outcome to DialogResult before the confirmation below; a form closed
        ' without any import attempt reports Cancel.
        If result Then
            DialogResult = DialogResult.OK
        Else
            DialogResult = DialogResult.Cancel
        End If
        Utils.RemoveWaitCursor()

        Dim resultMsg As MsgBoxResult

        ' CloseWin False means an import is running. Yes stops the timer and signals the token,
        ' letting the form close; No sets e.Cancel, so the form stays open and the import
        ' continues.
        If ReadXml.CloseWin = False Then
            resultMsg = Utils.QuestionError("Wollen Sie den import wirklich Abbrechen?", "Abbrechen")

            Select Case resultMsg
                Case MsgBoxResult.Yes
                    TimerXmlImportAccount.Enabled = False
                    TimerXmlImportAccount.Stop()
                    ' The token exists only once ImportAccountAsync has reached the point where it
                    ' is created.
                    If Not CancelToken Is Nothing Then
                        CancelToken.Cancel()
                    End If
                Case MsgBoxResult.No
                    e.Cancel = True
                    Exit Sub
            End Select

        End If

    End Sub
#End Region

#Region "Show Form"
    Private Sub FormAccountXmlImport_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Utils.RemoveWaitCursor()
    End Sub
#End Region

#Region "Import Konto"
    ''' <summary>
    ''' Runs one import: checks the inputs, prepares the log, hands the paths and progress controls
    ''' to ReadXml and awaits StartAccount. Early validation failures leave the form open with
    ''' result False. Every run that reaches the Try ends with TaskResult filled in and Me.Close.
    ''' </summary>
    Private Async Sub ImportAccountAsync()
        My.Settings.Save()

        ' Test Checkbox
        If CkKart.Checked.Equals(False) And CkKst.Checked.Equals(False) Then
            Utils.MessageError("Mindestens ein Häckchen muss gesetzt werden, für Kostenarten und/oder Kostenstellen")
            CkKart.Focus()
            result = False
            Exit Sub
        End If

        If Not ValidationMix() Then
            result = False
            Exit Sub
        End If

        Dim importKartPath As String = Me.TxtPathImportKart.Text
        Dim importKstPath As String = Me.TxtPathImportKst.Text


        Dim accountLogFile As String

        ' Logdatei Konto
        If CkLogFileAccount.Checked Then
            accountLogFile = Me.TxtLogFileAccount.Text
            ' An existing log is deleted so each run writes a fresh file; if the deletion throws,
            ' the import is not started.
            If Not String.IsNullOrWhiteSpace(accountLogFile) Then
                If File.Exists(accountLogFile) Then
                    Try
                        File.Delete(accountLogFile)
                    Catch ex As Exception
                        Utils.MessageError(ex.Message.ToString())
                        result = False
                        Exit Sub
                    End Try
                End If
            End If
        Else
            ' When logging is off, an empty log path is passed to the Logs helpers.
            accountLogFile = ""
        End If

        ' From here on, the Closing handler asks before closing and can cancel the import.
        ReadXml.CloseWin = False

        Dim startTime As Date = Date.Now

        Try

            ' Disable Components
            DisableComponents()

            ' File LogFile
            Logs.CheckFile(accountLogFile)

            ' Logdatei Write Init
            Logs.AddTextToFile(accountLogFile, Utils.LogInit(SUFFIX))
            Logs.AddTextToFile(accountLogFile, "# | TransactionId | IdAccount | File")

            ' Reset textbox
            If CkKart.Checked.Equals(False) Then
                ' A path left in the box of an unticked section is blanked so it is never passed
                ' to ReadXml.
                importKartPath = String.Empty
            End If

            ' Reset textbox
            If CkKst.Checked.Equals(False) Then
                importKstPath = String.Empty
            End If

            ' Cancel Token
            CancelToken = New CancellationTokenSource

            ' Import Konto
            Dim importReader As New ReadXml(Application)
            ' Along with the paths and log file, ReadXml receives the form, the progress bar, the
            ' step, progress and time labels, the timer and the update-names checkbox.
            importReader.AddComponentsAccount(Me,
                                         importKartPath,
                                         importKstPath,
                                         accountLogFile,
                                         ProgressBarXmlAccount,
                                         lbStepAccount,
                                         lbProgressAccount,
                                         TimerXmlImportAccount,
                                         Me.CkUpdateNames,
                                         lbTimeAccount)

            result = Await importReader.StartAccount(CancelToken)

            ' Reached only when StartAccount returns; after an exception, TaskResult keeps its
            ' earlier or lazily created instance.
            _taskResult = importReader.TaskResult

        Catch ex As Exception
            ' LogDatei Write Exception
            Logs.AddLogCatch(accountLogFile, NameOf(ReadXml.XmlFileToNodeListBooking), ex, Me.GetType.Name)

            Utils.MessageError(ex.Message.ToString)
            ' Resets the running flag so the Me.Close below closes without asking the cancel
            ' question.
            ReadXml.CloseWin = True

            ' API Cancel
            result = False
            Exit Try
        End Try

        ' A missing token (an exception before it was created) or one cancelled from the Closing
        ' handler forces a failed result, even if StartAccount returned True.
        If CancelToken Is Nothing OrElse CancelToken.IsCancellationRequested Then
            result = False
        End If

        ' The TaskResult getter creates an instance if none was set, so these assignments also
        ' work after an exception.
        TaskResult.StartTime = startTime
        TaskResult.IsSuccessfully = result

        'Close screen
        Me.Close()

    End Sub
#End Region

End Class
