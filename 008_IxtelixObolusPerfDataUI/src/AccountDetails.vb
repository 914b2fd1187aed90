' Shows accounts in a grid next to an editor (AccountData) and an entries view (EntriesControl),
' all bound to one BindingSource that the host assigns through BindingSource. Three check boxes
' choose which account types are listed, and each change rebuilds the source's data with
' FilterByAccountTypes and rebinds the grid and editor. The host can select a row by id and gets
' the editor's accept and cancel buttons. The editor's button-change and cancel events are raised
' again with this control as sender.
Imports System.ComponentModel
Imports Ixtelix.Obolus.Api
Imports Ixtelix.TextTranslation.GetLabelsMessages

Public Class AccountDetails
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ProductNumber = 21
        FileNameSuffix = "pfd"
        ' Columns come only from the designer, and AccountDetails_Load finds them by name
        ' (dgvtxtID and so on), so a renamed column must also be renamed there.
        dgvAccounts.AutoGenerateColumns = False
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Returns the binding source's data cast to Accounts, or Nothing while no source or data is
    ''' set; after a filter this is the list last assigned by FilterBySelectedAccountTypes.
    ''' </summary>
    Private ReadOnly Property Accounts() As Accounts
        Get
            If _bs Is Nothing Then
                Return Nothing
            Else
                If _bs.DataSource Is Nothing Then
                    Return Nothing
                Else
                    Return _bs.DataSource
                End If
            End If
        End Get
    End Property
    Private _bs As BindingSource
    Friend Property BindingSource() As BindingSource
        Get
            Return _bs
        End Get
        Set
            _bs = Value
            ' The same BindingSource goes to the grid, editor and entries view, so they share one
            ' current position and moving the grid row moves the other two.
            Me.dgvAccounts.DataSource = _bs
            Me.AccountData.BindingSource = _bs
            Me.EntriesControl.BindingSource = _bs
        End Set
    End Property
    ''' <summary>
    ''' The row at the shared position cast to Account, or Nothing before a source with data is
    ''' assigned.
    ''' </summary>
    Friend ReadOnly Property CurrentAccount() As Account
        Get
            If _bs Is Nothing Then
                Return Nothing
            Else
                If _bs.DataSource Is Nothing Then
                    Return Nothing
                Else
                    Return _bs.Current
                End If
            End If
        End Get
    End Property
    Friend WriteOnly Property SelectAccountById As String
        Set(value As String)
            If _bs IsNot Nothing Then
                ' The literal "neu" creates a new account by clicking the editor's new command;
                ' any other value is looked up with ItemById and its index becomes the shared
                ' position. Nothing happens until a BindingSource is assigned.
                If value = "neu" Then
                    Me.AccountData.cmdNew.PerformClick()
                Else
                    _bs.Position = _bs.IndexOf(Accounts.ItemById(value))
                End If
            End If
        End Set
    End Property
#End Region

#Region "Properties for Account Data"
    'This properties are added for KomplettModuleLauncher callback
    <Browsable(False), Bindable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property AcceptButton() As Button
        Get
            ' Passes through whichever button the editor currently uses, so a host form can wire
            ' it up and listen to AcceptButtonChanged for replacements.
            Return AccountData.AcceptButton
        End Get
    End Property
    <Browsable(False), Bindable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CancelButton() As Button
        Get
            Return AccountData.CancelButton
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Focus given to the control itself is passed to the grid so keyboard input reaches the rows.
    ''' </summary>
    Private Sub AccountDetails_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        dgvAccounts.Focus()
    End Sub
    ''' <summary>
    ''' Replaces label, check box and header texts with GetLabel results, passing each control's
    ''' current designer text as the third argument.
    ''' </summary>
    Private Sub AccountDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'textsTranslation
        lblFilterByType.Text = GetLabel(6, 2, lblFilterByType.Text) & ":"
        chbxKst.Text = GetLabel(10, 12, chbxKst.Text)
        chbxKtr.Text = GetLabel(10, 13, chbxKtr.Text)
        chbxKar.Text = GetLabel(10, 11, chbxKar.Text)
        dgvAccounts.Columns("dgvtxtID").HeaderText = GetLabel(10, 1, dgvAccounts.Columns("dgvtxtID").HeaderText)
        dgvAccounts.Columns("dgvtxtName").HeaderText = GetLabel(10, 2, dgvAccounts.Columns("dgvtxtName").HeaderText)
        dgvAccounts.Columns("dgvtxtType").HeaderText = GetLabel(10, 3, dgvAccounts.Columns("dgvtxtType").HeaderText)
        dgvAccounts.Columns("dgvtxtSubType").HeaderText = GetLabel(10, 4, dgvAccounts.Columns("dgvtxtSubType").HeaderText)
        dgvAccounts.Columns("dgvtxtTransferCode").HeaderText = GetLabel(10, 5, dgvAccounts.Columns("dgvtxtTransferCode").HeaderText)
        dgvAccounts.Columns("dgvtxtTotal").HeaderText = GetLabel(10, 6, dgvAccounts.Columns("dgvtxtTotal").HeaderText)
        dgvAccounts.Columns("dgvtxtExpense").HeaderText = GetLabel(10, 7, dgvAccounts.Columns("dgvtxtExpense").HeaderText)
        dgvAccounts.Columns("dgvtxtRevenue").HeaderText = GetLabel(10, 8, dgvAccounts.Columns("dgvtxtRevenue").HeaderText)
        dgvAccounts.Columns("dgvtxtMethod").HeaderText = GetLabel(10, 9, dgvAccounts.Columns("dgvtxtMethod").HeaderText)
        dgvAccounts.Columns("dgvtxtCostCenterLeader").HeaderText = GetLabel(10, 10, dgvAccounts.Columns("dgvtxtCostCenterLeader").HeaderText)
    End Sub

    Private Sub AccountTypes_CheckStateChanged(sender As Object, e As EventArgs) Handles chbxKar.CheckedChanged, chbxKst.CheckedChanged, chbxKtr.CheckedChanged
        ' The Finally block restores the cursor even when filtering throws; the grid only gets
        ' focus back when filtering succeeds.
        Cursor = Cursors.WaitCursor
        Try
            FilterBySelectedAccountTypes()
        Catch ex As Exception
            Throw
        Finally
            Cursor = Cursors.Default
        End Try
        dgvAccounts.Focus()
    End Sub

    Private Sub dgvAccounts_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvAccounts.DataError
        ' Handling this event replaces the grid's own error dialog with a plain message box.
        MessageBox.Show(e.Exception.Message, "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    Private Sub dgvAccounts_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvAccounts.KeyDown
        If e.KeyCode = Keys.Enter Then
            If AccountData.AcceptButton IsNot Nothing Then
                AccountData.AcceptButton.PerformClick()
            End If
            ' Enter is suppressed even when the editor has no accept button, so the grid never
            ' moves to the next row on Enter.
            e.SuppressKeyPress = True
        End If
    End Sub

#Region "Methods"
    Friend Sub FilterBySelectedAccountTypes()
        If IsNothing(_bs) Then Exit Sub
        ' The editor's edit/save button goes back to its edit label, since rebinding drops any
        ' edit in progress.
        AccountData.cmdEditOrSave.Text = GetLabel(11, 2, "Bearbeiten")
        ' Grid and editor are unbound before the data source changes and rebound afterwards;
        ' EntriesControl stays bound to _bs throughout.
        dgvAccounts.DataSource = Nothing
        AccountData.BindingSource = Nothing
        AccountData.Enabled = True
        Try
            ' Each branch maps one check box combination to a flag combination, e.g. chbxKst and
            ' chbxKar checked but chbxKtr not gives CostCenter Or CostType.
            If chbxKst.Checked And Not chbxKtr.Checked And Not chbxKar.Checked Then
                _bs.DataSource = Accounts.FilterByAccountTypes(AccountTypes.CostCenter)
                dgvAccounts.DataSource = _bs
                AccountData.BindingSource = _bs
            ElseIf Not chbxKst.Checked And chbxKtr.Checked And Not chbxKar.Checked Then
                _bs.DataSource = Accounts.FilterByAccountTypes(AccountTypes.ProfitCenter)
                dgvAccounts.DataSource = _bs
                AccountData.BindingSource = _bs
            ElseIf Not chbxKst.Checked And Not chbxKtr.Checked And chbxKar.Checked Then
                _bs.DataSource = Accounts.FilterByAccountTypes(AccountTypes.CostType)
                dgvAccounts.DataSource = _bs
                AccountData.BindingSource = _bs
            ElseIf chbxKst.Checked And chbxKtr.Checked And Not chbxKar.Checked Then
                _bs.DataSource = Accounts.FilterByAccountTypes(AccountTypes.CostCenter Or AccountTypes.ProfitCenter)
                dgvAccounts.DataSource = _bs
                AccountData.BindingSource = _bs
            ElseIf Not chbxKst.Checked And chbxKtr.Checked And chbxKar.Checked Then
                _bs.DataSource = Accounts.FilterByAccountTypes(AccountTypes.ProfitCenter Or AccountTypes.CostType)
                dgvAccounts.DataSource = _bs
                AccountData.BindingSource = _bs
            ElseIf chbxKst.Checked And Not chbxKtr.Checked And chbxKar.Checked Then
                _bs.DataSource = Accounts.FilterByAccountTypes(AccountTypes.CostCenter Or AccountTypes.CostType)
                dgvAccounts.DataSource = _bs
                AccountData.BindingSource = _bs
            ElseIf Not chbxKst.Checked And Not chbxKtr.Checked And Not chbxKar.Checked Then
                dgvAccounts.DataSource = Nothing
                AccountData.BindingSource = Nothing
                AccountData.Enabled = False
            Else
                _bs.DataSource = Accounts.FilterByAccountTypes(AccountTypes.CostCenter Or AccountTypes.CostType Or AccountTypes.ProfitCenter)
                dgvAccounts.DataSource = _bs
                AccountData.BindingSource = _bs
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The editor's events are raised again through the overridable On methods, so listeners see
    ''' AccountDetails as sender and derived classes can intercept them.
    ''' </summary>
    Private Sub AccountData_CancelButtonChanged(sender As Object, e As EventArgs) Handles AccountData.CancelButtonChanged
        OnCancelButtonChanged()
    End Sub
    Private Sub AccountData_Canceled(sender As Object, e As EventArgs) Handles AccountData.Canceled
        ' Focus returns to the grid before Canceled is raised, so handlers run after the grid is
        ' focused.
        dgvAccounts.Focus()
        OnCanceled()
    End Sub

    Private Sub AccountData_AcceptButtonChanged(sender As Object, e As EventArgs) Handles AccountData.AcceptButtonChanged
        OnAcceptButtonChanged()
    End Sub
    Protected Overridable Sub OnAcceptButtonChanged()
        RaiseEvent AcceptButtonChanged(Me, EventArgs.Empty)
    End Sub
    Public Event AcceptButtonChanged As EventHandler
    Protected Overridable Sub OnCancelButtonChanged()
        RaiseEvent CancelButtonChanged(Me, EventArgs.Empty)
    End Sub
    Public Event CancelButtonChanged As EventHandler
    Protected Overridable Sub OnCanceled()
        RaiseEvent Canceled(Me, EventArgs.Empty)
    End Sub
    Public Event Canceled As EventHandler
End Class
