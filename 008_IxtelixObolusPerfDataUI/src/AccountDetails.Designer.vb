<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountDetails
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvAccounts = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblFilterByType = New System.Windows.Forms.Label()
        Me.chbxKar = New Ixtelix.Utilities.ExtendedCheckBox()
        Me.chbxKtr = New Ixtelix.Utilities.ExtendedCheckBox()
        Me.chbxKst = New Ixtelix.Utilities.ExtendedCheckBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.AccountData = New Ixtelix.Obolus.PerfData.UI.AccountData()
        Me.EntriesControl = New Ixtelix.Obolus.PerfData.UI.EntriesControl()
        Me.dgvtxtID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtSubType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtTransferCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtExpense = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtRevenue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtMethod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtCostCenterLeader = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvAccounts
        '
        Me.dgvAccounts.AllowUserToAddRows = False
        Me.dgvAccounts.AllowUserToDeleteRows = False
        Me.dgvAccounts.AllowUserToResizeRows = False
        Me.dgvAccounts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAccounts.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvAccounts.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvAccounts.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAccounts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAccounts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvtxtID, Me.dgvtxtName, Me.dgvtxtType, Me.dgvtxtSubType, Me.dgvtxtTransferCode, Me.dgvtxtTotal, Me.dgvtxtExpense, Me.dgvtxtRevenue, Me.dgvtxtMethod, Me.dgvtxtCostCenterLeader})
        Me.dgvAccounts.Location = New System.Drawing.Point(3, 31)
        Me.dgvAccounts.MultiSelect = False
        Me.dgvAccounts.Name = "dgvAccounts"
        Me.dgvAccounts.ReadOnly = True
        Me.dgvAccounts.RowHeadersVisible = False
        Me.dgvAccounts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAccounts.Size = New System.Drawing.Size(399, 619)
        Me.dgvAccounts.StandardTab = True
        Me.dgvAccounts.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblFilterByType)
        Me.Panel2.Controls.Add(Me.chbxKar)
        Me.Panel2.Controls.Add(Me.chbxKtr)
        Me.Panel2.Controls.Add(Me.chbxKst)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(398, 25)
        Me.Panel2.TabIndex = 8
        '
        'lblFilterByType
        '
        Me.lblFilterByType.AutoSize = True
        Me.lblFilterByType.Location = New System.Drawing.Point(0, 6)
        Me.lblFilterByType.Name = "lblFilterByType"
        Me.lblFilterByType.Size = New System.Drawing.Size(115, 13)
        Me.lblFilterByType.TabIndex = 3
        Me.lblFilterByType.Text = "Nach Kontentyp filtern:"
        '
        'chbxKar
        '
        Me.chbxKar.AutoSize = True
        Me.chbxKar.Checked = True
        Me.chbxKar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbxKar.Location = New System.Drawing.Point(301, 5)
        Me.chbxKar.Name = "chbxKar"
        Me.chbxKar.NotDisable = True
        Me.chbxKar.Size = New System.Drawing.Size(71, 17)
        Me.chbxKar.TabIndex = 2
        Me.chbxKar.Text = "Kostenart"
        Me.chbxKar.UseVisualStyleBackColor = True
        '
        'chbxKtr
        '
        Me.chbxKtr.AutoSize = True
        Me.chbxKtr.Checked = True
        Me.chbxKtr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbxKtr.Location = New System.Drawing.Point(218, 5)
        Me.chbxKtr.Name = "chbxKtr"
        Me.chbxKtr.NotDisable = True
        Me.chbxKtr.Size = New System.Drawing.Size(86, 17)
        Me.chbxKtr.TabIndex = 1
        Me.chbxKtr.Text = "Kostenträger"
        Me.chbxKtr.UseVisualStyleBackColor = True
        '
        'chbxKst
        '
        Me.chbxKst.AutoSize = True
        Me.chbxKst.Checked = True
        Me.chbxKst.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbxKst.Location = New System.Drawing.Point(138, 5)
        Me.chbxKst.Name = "chbxKst"
        Me.chbxKst.NotDisable = True
        Me.chbxKst.Size = New System.Drawing.Size(83, 17)
        Me.chbxKst.TabIndex = 0
        Me.chbxKst.Text = "Kostenstelle"
        Me.chbxKst.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvAccounts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel1MinSize = 400
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.AccountData)
        Me.SplitContainer1.Panel2.Controls.Add(Me.EntriesControl)
        Me.SplitContainer1.Panel2MinSize = 365
        Me.SplitContainer1.Size = New System.Drawing.Size(780, 654)
        Me.SplitContainer1.SplitterDistance = 405
        Me.SplitContainer1.TabIndex = 9
        '
        'AccountData
        '
        Me.AccountData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AccountData.Location = New System.Drawing.Point(3, 3)
        Me.AccountData.Name = "AccountData"
        Me.AccountData.Size = New System.Drawing.Size(365, 372)
        Me.AccountData.TabIndex = 4
        '
        'EntriesControl
        '
        Me.EntriesControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EntriesControl.Location = New System.Drawing.Point(3, 385)
        Me.EntriesControl.Name = "EntriesControl"
        Me.EntriesControl.Size = New System.Drawing.Size(365, 267)
        Me.EntriesControl.TabIndex = 5
        '
        'dgvtxtID
        '
        Me.dgvtxtID.DataPropertyName = "Id"
        Me.dgvtxtID.FillWeight = 60.0!
        Me.dgvtxtID.HeaderText = "Konto-Nr."
        Me.dgvtxtID.Name = "dgvtxtID"
        Me.dgvtxtID.ReadOnly = True
        Me.dgvtxtID.Width = 60
        '
        'dgvtxtName
        '
        Me.dgvtxtName.DataPropertyName = "Name"
        Me.dgvtxtName.FillWeight = 20.0!
        Me.dgvtxtName.HeaderText = "Bezeichnung"
        Me.dgvtxtName.Name = "dgvtxtName"
        Me.dgvtxtName.ReadOnly = True
        '
        'dgvtxtType
        '
        Me.dgvtxtType.DataPropertyName = "TypeAsText"
        Me.dgvtxtType.FillWeight = 30.0!
        Me.dgvtxtType.HeaderText = "Kontotyp"
        Me.dgvtxtType.Name = "dgvtxtType"
        Me.dgvtxtType.ReadOnly = True
        Me.dgvtxtType.Width = 75
        '
        'dgvtxtSubType
        '
        Me.dgvtxtSubType.DataPropertyName = "SubTypeAsText"
        Me.dgvtxtSubType.FillWeight = 11.77635!
        Me.dgvtxtSubType.HeaderText = "Kontosubtyp"
        Me.dgvtxtSubType.Name = "dgvtxtSubType"
        Me.dgvtxtSubType.ReadOnly = True
        Me.dgvtxtSubType.Width = 95
        '
        'dgvtxtTransferCode
        '
        Me.dgvtxtTransferCode.DataPropertyName = "TransferCodeAsText"
        Me.dgvtxtTransferCode.HeaderText = "Von"
        Me.dgvtxtTransferCode.Name = "dgvtxtTransferCode"
        Me.dgvtxtTransferCode.ReadOnly = True
        Me.dgvtxtTransferCode.Width = 50
        '
        'dgvtxtTotal
        '
        Me.dgvtxtTotal.DataPropertyName = "Total"
        Me.dgvtxtTotal.HeaderText = "Total"
        Me.dgvtxtTotal.Name = "dgvtxtTotal"
        Me.dgvtxtTotal.ReadOnly = True
        Me.dgvtxtTotal.Width = 60
        '
        'dgvtxtExpense
        '
        Me.dgvtxtExpense.DataPropertyName = "Expense"
        Me.dgvtxtExpense.HeaderText = "Aufwand"
        Me.dgvtxtExpense.Name = "dgvtxtExpense"
        Me.dgvtxtExpense.ReadOnly = True
        Me.dgvtxtExpense.Width = 60
        '
        'dgvtxtRevenue
        '
        Me.dgvtxtRevenue.DataPropertyName = "Revenue"
        Me.dgvtxtRevenue.HeaderText = "Ertrag"
        Me.dgvtxtRevenue.Name = "dgvtxtRevenue"
        Me.dgvtxtRevenue.ReadOnly = True
        Me.dgvtxtRevenue.Width = 60
        '
        'dgvtxtMethod
        '
        Me.dgvtxtMethod.DataPropertyName = "MethodId"
        Me.dgvtxtMethod.HeaderText = "Alternative"
        Me.dgvtxtMethod.Name = "dgvtxtMethod"
        Me.dgvtxtMethod.ReadOnly = True
        Me.dgvtxtMethod.Width = 80
        '
        'dgvtxtCostCenterLeader
        '
        Me.dgvtxtCostCenterLeader.DataPropertyName = "CostCenterManager"
        Me.dgvtxtCostCenterLeader.FillWeight = 11.77635!
        Me.dgvtxtCostCenterLeader.HeaderText = "Kostenstellenleiter"
        Me.dgvtxtCostCenterLeader.Name = "dgvtxtCostCenterLeader"
        Me.dgvtxtCostCenterLeader.ReadOnly = True
        '
        'AccountDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "AccountDetails"
        Me.Size = New System.Drawing.Size(780, 654)
        CType(Me.dgvAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AccountData As AccountData
    Friend WithEvents EntriesControl As EntriesControl
    Friend WithEvents dgvAccounts As DataGridView
    Private WithEvents SplitContainer1 As SplitContainer
    Private WithEvents lblFilterByType As Label
    Private WithEvents Panel2 As Panel
    Private WithEvents chbxKar As Utilities.ExtendedCheckBox
    Private WithEvents chbxKtr As Utilities.ExtendedCheckBox
    Private WithEvents chbxKst As Utilities.ExtendedCheckBox
    Private WithEvents dgvtxtID As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtName As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtType As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtSubType As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtTransferCode As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtTotal As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtExpense As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtRevenue As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtMethod As DataGridViewTextBoxColumn
    Private WithEvents dgvtxtCostCenterLeader As DataGridViewTextBoxColumn
End Class
