' Hosts a window with an account-details tab and an optional performance-data tab, both fed from
' the shared App object. Callers set App, BindingSource, SelectAccountById,
' PerformanceDataActivated and ViewOnly before the form is shown. Shown then requeries the
' accounts, hands the binding source, entries, cost center managers and methods to
' AccountDetails1, and selects the requested account. On every tab switch, edits in a bound
' performance-data grid are committed and saved, and returning to the details tab reloads its
' entries from App.
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Data
Imports Ixtelix.Utilities.HelpFunc
Imports Ixtelix.Utilities
Imports Ixtelix.TextTranslation

Public Class AccountInformations
    Private _selectAccountById As String
    Private _performanceDataActivated As Boolean
    Private _bsAccounts As BindingSource
    Private _bsTypes As BindingSource
    Private _app As Ixtelix.Obolus.Api.Application
    Private _viewOnly As Boolean = False

    Public Sub New()
        GetLabelsMessages.ProductNumber = 21

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Me.Icon = GetWindowIcon()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        GetLabelsMessages.ProductNumber = 21
        GetLabelsMessages.FileNameSuffix = "pfd"

        ' Captions are translated only after ProductNumber and FileNameSuffix are set, with the
        ' designer text passed in alongside the label numbers.
        tbAccountDetails.Text = GetLabelsMessages.GetLabel(6, 1, tbAccountDetails.Text)
        tbPerfData.Text = GetLabelsMessages.GetLabel(2, 1, tbPerfData.Text)
        cmdClose.Text = GetLabelsMessages.GetLabel(11, 6, cmdClose.Text)

        ' The form's accept button mirrors the child control's and is kept in step by
        ' AcceptButtonChanged and the tab handler.
        Me.AcceptButton = AccountDetails1.AcceptButton
    End Sub

    Public WriteOnly Property SelectAccountById As String
        Set(ByVal Value As String)
            _selectAccountById = Value
        End Set
    End Property

    Friend Property BindingSource() As BindingSource
        Get
            ' Shown reads _bsAccounts directly, so AccountDetails1 gets Nothing unless this getter
            ' or the setter ran before the form was shown.
            If _bsAccounts Is Nothing Then _bsAccounts = New BindingSource
            Return _bsAccounts
        End Get
        Set(ByVal Value As BindingSource)
            _bsAccounts = Value
        End Set
    End Property

    Friend Property App() As Ixtelix.Obolus.Api.Application
        Get
            Return _app
        End Get
        Set(ByVal Value As Ixtelix.Obolus.Api.Application)
            ' Nothing is ignored, so an earlier application stays set; Shown dereferences App, so
            ' it must be set before showing.
            If Not Value Is Nothing Then _app = Value
        End Set
    End Property

    Public Property PerformanceDataActivated As Boolean
        Get
            Return _performanceDataActivated
        End Get
        Set(value As Boolean)
            _performanceDataActivated = value
            If Not value = True Then
                ' Setting False removes the tab for good; setting True later does not add it back.
                TabControl1.TabPages.Remove(tbPerfData)
            End If
        End Set
    End Property

    Public Property ViewOnly As Boolean
        Get
            Return _viewOnly
        End Get
        Set(value As Boolean)
            ' Read only in Load, so it must be set before the form loads to lock the controls.
            _viewOnly = value
        End Set
    End Property


    Private Sub AccountInformations_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            AccountDetails1.CancelButton.PerformClick()
            ' Escape acts as the child control's cancel button, and the key goes no further.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub AccountInformations_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If ViewOnly Then
            Ixtelix.Utilities.HelpFunc.ViewOnly(Me.Controls)
        End If
    End Sub

    Private Sub AccountInformations_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Keeps the window open while the account data fails validation, and only then: the
        ' account data alone decides, not the validation of the other bound controls.
        e.Cancel = Not Me.AccountDetails1.AccountData.Validating()
    End Sub

    Private Sub AccountInformations_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Filtering runs before the stored id is applied, so the selection is made on the filtered
        ' account list.
        App.Accounts.Requery(True)
        AccountDetails1.BindingSource = _bsAccounts
        AccountDetails1.EntriesControl.Entries = App.PFEntries
        AccountDetails1.AccountData.CostCenterManagers = App.CostCenterManagers
        AccountDetails1.AccountData.Methods = App.Methods
        AccountDetails1.FilterBySelectedAccountTypes()
        AccountDetails1.dgvAccounts.Focus()
        If Not _selectAccountById Is Nothing Then
            AccountDetails1.SelectAccountById = _selectAccountById
        End If
        System.Windows.Forms.Application.UseWaitCursor = False
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab.Name = "tbAccountDetails" Then
            ' Entries are reassigned from App so the details tab shows values changed on the
            ' performance tab; the reset flag is cleared first.
            AccountDetails1.EntriesControl.ResetBindingSourceBindings = False
            AccountDetails1.EntriesControl.Entries = App.PFEntries
            Me.AcceptButton = AccountDetails1.AcceptButton
            AccountDetails1.Focus()
        Else
            Me.AcceptButton = Nothing
        End If
        Try
            ' An unbound grid has nothing to save. Otherwise EndEdit commits the cell being edited
            ' so the save includes it, whichever tab was chosen.
            If PerformanceData1.dgvEntries.DataSource Is Nothing Then

            Else
                PerformanceData1.dgvEntries.EndEdit()
                PerformanceData1.CurrentType.SaveTableWithEntriesForDataGridView()
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub RefreshEntries() Handles PerformanceData1.DeleteAllValuesFromRow
        ' After the performance control deletes a row's values, the details tab reloads its
        ' entries to stay consistent.
        AccountDetails1.EntriesControl.LoadPFEntries()
    End Sub

    Private Sub AccountDetails1_AcceptButtonChanged(sender As Object, e As EventArgs) Handles AccountDetails1.AcceptButtonChanged
        Me.AcceptButton = AccountDetails1.AcceptButton
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
