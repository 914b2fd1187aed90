<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataType
    Inherits System.Windows.Forms.Form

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
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New System.Windows.Forms.ComboBox
        Me.chbxLimits = New System.Windows.Forms.CheckBox
        Me.lblLowerLimit = New System.Windows.Forms.Label
        Me.txtLowerLimit = New System.Windows.Forms.TextBox
        Me.lblLimit = New System.Windows.Forms.Label
        Me.txtLimit = New System.Windows.Forms.TextBox
        Me.lblDescript = New System.Windows.Forms.Label
        Me.txtDecript = New System.Windows.Forms.TextBox
        Me.cmdSave = New Ixtelix.Utilities.ExtendedButton
        Me.cmdCancel = New Ixtelix.Utilities.ExtendedButton
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.dgvAccounts = New System.Windows.Forms.DataGridView
        Me.CheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.dgvtxtID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtSubType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtCostCenterManager = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.ColumnCount = 4
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        TableLayoutPanel1.Controls.Add(Me.lblName, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.txtName, 1, 0)
        TableLayoutPanel1.Controls.Add(Me.lblPeriod, 0, 1)
        TableLayoutPanel1.Controls.Add(Me.cboPeriod, 1, 1)
        TableLayoutPanel1.Controls.Add(Me.chbxLimits, 0, 3)
        TableLayoutPanel1.Controls.Add(Me.lblLowerLimit, 0, 4)
        TableLayoutPanel1.Controls.Add(Me.txtLowerLimit, 1, 4)
        TableLayoutPanel1.Controls.Add(Me.lblLimit, 0, 5)
        TableLayoutPanel1.Controls.Add(Me.txtLimit, 1, 5)
        TableLayoutPanel1.Controls.Add(Me.lblDescript, 0, 7)
        TableLayoutPanel1.Controls.Add(Me.txtDecript, 0, 8)
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 9
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(280, 372)
        TableLayoutPanel1.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(3, 7)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(75, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.SetColumnSpan(Me.txtName, 2)
        Me.txtName.Location = New System.Drawing.Point(84, 3)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(158, 20)
        Me.txtName.TabIndex = 1
        '
        'lblPeriod
        '
        Me.lblPeriod.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Location = New System.Drawing.Point(3, 34)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(75, 13)
        Me.lblPeriod.TabIndex = 2
        Me.lblPeriod.Text = "Periodizität"
        '
        'cboPeriod
        '
        Me.cboPeriod.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.SetColumnSpan(Me.cboPeriod, 2)
        Me.cboPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeriod.FormattingEnabled = True
        Me.cboPeriod.Location = New System.Drawing.Point(84, 30)
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.Size = New System.Drawing.Size(158, 21)
        Me.cboPeriod.TabIndex = 3
        '
        'chbxLimits
        '
        Me.chbxLimits.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbxLimits.AutoSize = True
        TableLayoutPanel1.SetColumnSpan(Me.chbxLimits, 4)
        Me.chbxLimits.Location = New System.Drawing.Point(3, 69)
        Me.chbxLimits.Name = "chbxLimits"
        Me.chbxLimits.Size = New System.Drawing.Size(274, 17)
        Me.chbxLimits.TabIndex = 4
        Me.chbxLimits.Text = "Unter-/ und Obergrenze verwenden"
        Me.chbxLimits.UseVisualStyleBackColor = True
        '
        'lblLowerLimit
        '
        Me.lblLowerLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLowerLimit.AutoSize = True
        Me.lblLowerLimit.Location = New System.Drawing.Point(3, 98)
        Me.lblLowerLimit.Name = "lblLowerLimit"
        Me.lblLowerLimit.Size = New System.Drawing.Size(75, 13)
        Me.lblLowerLimit.TabIndex = 5
        Me.lblLowerLimit.Text = "Untergrenze"
        '
        'txtLowerLimit
        '
        Me.txtLowerLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLowerLimit.Enabled = False
        Me.txtLowerLimit.Location = New System.Drawing.Point(84, 94)
        Me.txtLowerLimit.MaxLength = 10
        Me.txtLowerLimit.Name = "txtLowerLimit"
        Me.txtLowerLimit.Size = New System.Drawing.Size(76, 20)
        Me.txtLowerLimit.TabIndex = 6
        '
        'lblLimit
        '
        Me.lblLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLimit.AutoSize = True
        Me.lblLimit.Location = New System.Drawing.Point(3, 125)
        Me.lblLimit.Name = "lblLimit"
        Me.lblLimit.Size = New System.Drawing.Size(75, 13)
        Me.lblLimit.TabIndex = 7
        Me.lblLimit.Text = "Obergrenze"
        '
        'txtLimit
        '
        Me.txtLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLimit.Enabled = False
        Me.txtLimit.Location = New System.Drawing.Point(84, 121)
        Me.txtLimit.MaxLength = 10
        Me.txtLimit.Name = "txtLimit"
        Me.txtLimit.Size = New System.Drawing.Size(76, 20)
        Me.txtLimit.TabIndex = 8
        '
        'lblDescript
        '
        Me.lblDescript.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescript.AutoSize = True
        Me.lblDescript.Location = New System.Drawing.Point(3, 155)
        Me.lblDescript.Name = "lblDescript"
        Me.lblDescript.Size = New System.Drawing.Size(75, 13)
        Me.lblDescript.TabIndex = 9
        Me.lblDescript.Text = "Beschreibung:"
        '
        'txtDecript
        '
        Me.txtDecript.AcceptsReturn = True
        TableLayoutPanel1.SetColumnSpan(Me.txtDecript, 4)
        Me.txtDecript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDecript.Location = New System.Drawing.Point(3, 171)
        Me.txtDecript.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.txtDecript.MaxLength = 255
        Me.txtDecript.Multiline = True
        Me.txtDecript.Name = "txtDecript"
        Me.txtDecript.Size = New System.Drawing.Size(274, 201)
        Me.txtDecript.TabIndex = 10
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(782, 383)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(863, 383)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.NotDisable = True
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Abbrechen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(TableLayoutPanel1)
        Me.SplitContainer1.Panel1MinSize = 280
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvAccounts)
        Me.SplitContainer1.Size = New System.Drawing.Size(933, 372)
        Me.SplitContainer1.SplitterDistance = 280
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'dgvAccounts
        '
        Me.dgvAccounts.AllowUserToAddRows = False
        Me.dgvAccounts.AllowUserToDeleteRows = False
        Me.dgvAccounts.AllowUserToResizeRows = False
        Me.dgvAccounts.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvAccounts.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAccounts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAccounts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CheckBoxColumn, Me.dgvtxtID, Me.dgvtxtName, Me.dgvtxtType, Me.dgvtxtSubType, Me.dgvtxtCostCenterManager})
        Me.dgvAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAccounts.Location = New System.Drawing.Point(0, 0)
        Me.dgvAccounts.MultiSelect = False
        Me.dgvAccounts.Name = "dgvAccounts"
        Me.dgvAccounts.RowHeadersVisible = False
        Me.dgvAccounts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAccounts.Size = New System.Drawing.Size(649, 372)
        Me.dgvAccounts.StandardTab = True
        Me.dgvAccounts.TabIndex = 0
        '
        'CheckBoxColumn
        '
        Me.CheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.CheckBoxColumn.DataPropertyName = "IsPFTypeAssigned"
        Me.CheckBoxColumn.FalseValue = "False"
        Me.CheckBoxColumn.FillWeight = 65.0!
        Me.CheckBoxColumn.HeaderText = ""
        Me.CheckBoxColumn.IndeterminateValue = "-1"
        Me.CheckBoxColumn.Name = "CheckBoxColumn"
        Me.CheckBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CheckBoxColumn.TrueValue = "True"
        Me.CheckBoxColumn.Width = 35
        '
        'dgvtxtID
        '
        Me.dgvtxtID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvtxtID.DataPropertyName = "Id"
        Me.dgvtxtID.FillWeight = 40.0!
        Me.dgvtxtID.HeaderText = "Konto-Nr."
        Me.dgvtxtID.Name = "dgvtxtID"
        Me.dgvtxtID.ReadOnly = True
        Me.dgvtxtID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvtxtID.Width = 80
        '
        'dgvtxtName
        '
        Me.dgvtxtName.DataPropertyName = "Name"
        Me.dgvtxtName.FillWeight = 70.0!
        Me.dgvtxtName.HeaderText = "Bezeichnung"
        Me.dgvtxtName.MinimumWidth = 30
        Me.dgvtxtName.Name = "dgvtxtName"
        Me.dgvtxtName.ReadOnly = True
        Me.dgvtxtName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvtxtName.Width = 170
        '
        'dgvtxtType
        '
        Me.dgvtxtType.DataPropertyName = "TypeAsText"
        Me.dgvtxtType.FillWeight = 70.0!
        Me.dgvtxtType.HeaderText = "Kontotyp"
        Me.dgvtxtType.MinimumWidth = 30
        Me.dgvtxtType.Name = "dgvtxtType"
        Me.dgvtxtType.ReadOnly = True
        Me.dgvtxtType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvtxtType.Width = 95
        '
        'dgvtxtSubType
        '
        Me.dgvtxtSubType.DataPropertyName = "SubTypeAsText"
        Me.dgvtxtSubType.FillWeight = 60.0!
        Me.dgvtxtSubType.HeaderText = "Kontosubtyp"
        Me.dgvtxtSubType.MinimumWidth = 40
        Me.dgvtxtSubType.Name = "dgvtxtSubType"
        Me.dgvtxtSubType.Width = 115
        '
        'dgvtxtCostCenterManager
        '
        Me.dgvtxtCostCenterManager.DataPropertyName = "CostCenterManager"
        Me.dgvtxtCostCenterManager.FillWeight = 120.0!
        Me.dgvtxtCostCenterManager.HeaderText = "Kostenstellenleiter"
        Me.dgvtxtCostCenterManager.MinimumWidth = 50
        Me.dgvtxtCostCenterManager.Name = "dgvtxtCostCenterManager"
        Me.dgvtxtCostCenterManager.ReadOnly = True
        Me.dgvtxtCostCenterManager.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvtxtCostCenterManager.Width = 120
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'DataType
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(946, 412)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 450)
        Me.Name = "DataType"
        Me.Text = "Leistungstyp"
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cboPeriod As System.Windows.Forms.ComboBox
    Private WithEvents lblPeriod As System.Windows.Forms.Label
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents txtLimit As System.Windows.Forms.TextBox
    Private WithEvents txtLowerLimit As System.Windows.Forms.TextBox
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents chbxLimits As System.Windows.Forms.CheckBox
    Private WithEvents lblLowerLimit As System.Windows.Forms.Label
    Private WithEvents lblLimit As System.Windows.Forms.Label
    Private WithEvents lblDescript As System.Windows.Forms.Label
    Private WithEvents txtDecript As System.Windows.Forms.TextBox
    Private WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Private WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver
    Private WithEvents dgvAccounts As System.Windows.Forms.DataGridView
    Private WithEvents cmdSave As Ixtelix.Utilities.ExtendedButton
    Private WithEvents cmdCancel As Ixtelix.Utilities.ExtendedButton
    Private WithEvents CheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private WithEvents dgvtxtID As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtType As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtSubType As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtCostCenterManager As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
