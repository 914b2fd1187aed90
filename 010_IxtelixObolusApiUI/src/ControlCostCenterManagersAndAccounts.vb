''' <summary>
''' Assigns accounts to a cost-centre manager: the cost centres and cost units of the chart are
''' listed, those of the chosen manager ticked. Ticking one gives it to the manager (taking it from
''' any other), clearing the tick takes it away; Save writes the chart.
''' </summary>
Public Class ControlCostCenterManagersAndAccounts

    Private _app As Application
    Private _filling As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property App As Application
        Get
            Return _app
        End Get
        Set(value As Application)
            _app = value
            If _app Is Nothing Then
                cboManager.DataSource = Nothing
            Else
                cboManager.DisplayMember = "CboDisplayMember"
                cboManager.DataSource = _app.CostCenterManagers
            End If
            FillAccounts()
        End Set
    End Property

    ''' <summary>
    ''' The manager whose accounts are shown.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property CostCenterManager As CostCenterManager
        Get
            Return TryCast(cboManager.SelectedItem, CostCenterManager)
        End Get
        Set(value As CostCenterManager)
            cboManager.SelectedItem = value
        End Set
    End Property

    Private Sub FillAccounts()
        _filling = True
        Try
            lstAccounts.Items.Clear()
            Dim manager As CostCenterManager = CostCenterManager
            If _app Is Nothing OrElse manager Is Nothing Then Return
            lstAccounts.DisplayMember = "CboDisplayMember"
            For Each account As Account In _app.Accounts.FilterByAccountTypes(AccountTypes.CostCenter Or AccountTypes.ProfitCenter)
                lstAccounts.Items.Add(account, String.Equals(account.CostCenterManagerKey, manager.Key, StringComparison.OrdinalIgnoreCase))
            Next
        Finally
            _filling = False
        End Try
    End Sub

    Private Sub cboManager_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboManager.SelectedIndexChanged
        FillAccounts()
    End Sub

    Private Sub lstAccounts_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstAccounts.ItemCheck
        If _filling OrElse CostCenterManager Is Nothing Then Return
        Dim account As Account = CType(lstAccounts.Items(e.Index), Account)
        account.CostCenterManager = If(e.NewValue = CheckState.Checked, CostCenterManager, Nothing)
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If _app Is Nothing Then Return
        If Not _app.Accounts.Save(False) Then MessageBox.Show(_app.Accounts.FirstError)
    End Sub

End Class
