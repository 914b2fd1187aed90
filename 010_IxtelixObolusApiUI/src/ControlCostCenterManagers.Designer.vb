<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlCostCenterManagers
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dgvCostCenterManagers = New System.Windows.Forms.DataGridView()
        Me.CodeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FirstNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommentDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PhoneNumberDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EMailDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.KeyDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CboValueMemberDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CboDisplayMemberDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CostCenterManagersBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdCustomers = New System.Windows.Forms.Button()
        Me.TxtLabelProvider1 = New Ixtelix.TextTranslation.Component.TxtLabelProvider()
        CType(Me.dgvCostCenterManagers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CostCenterManagersBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvCostCenterManagers
        '
        Me.dgvCostCenterManagers.AutoGenerateColumns = False
        Me.dgvCostCenterManagers.BackgroundColor = System.Drawing.Color.White
        Me.dgvCostCenterManagers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCostCenterManagers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CodeDataGridViewTextBoxColumn, Me.FirstNameDataGridViewTextBoxColumn, Me.NameDataGridViewTextBoxColumn, Me.CommentDataGridViewTextBoxColumn, Me.PhoneNumberDataGridViewTextBoxColumn, Me.EMailDataGridViewTextBoxColumn, Me.KeyDataGridViewTextBoxColumn, Me.CboValueMemberDataGridViewTextBoxColumn, Me.IdDataGridViewTextBoxColumn, Me.CboDisplayMemberDataGridViewTextBoxColumn})
		Me.TableLayoutPanel1.SetColumnSpan(Me.dgvCostCenterManagers, 4)
		Me.dgvCostCenterManagers.DataSource = Me.CostCenterManagersBindingSource
        Me.dgvCostCenterManagers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCostCenterManagers.Location = New System.Drawing.Point(3, 3)
        Me.dgvCostCenterManagers.Name = "dgvCostCenterManagers"
        Me.dgvCostCenterManagers.Size = New System.Drawing.Size(585, 302)
        Me.dgvCostCenterManagers.TabIndex = 0
        '
        'CodeDataGridViewTextBoxColumn
        '
        Me.CodeDataGridViewTextBoxColumn.DataPropertyName = "Code"
        Me.CodeDataGridViewTextBoxColumn.HeaderText = "Kurzzeichen"
        Me.CodeDataGridViewTextBoxColumn.Name = "CodeDataGridViewTextBoxColumn"
		Me.TxtLabelProvider1.SetTxtLabel3(Me.CodeDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 9))
		'
		'FirstNameDataGridViewTextBoxColumn
		'
		Me.FirstNameDataGridViewTextBoxColumn.DataPropertyName = "FirstName"
        Me.FirstNameDataGridViewTextBoxColumn.HeaderText = "Vorname"
        Me.FirstNameDataGridViewTextBoxColumn.Name = "FirstNameDataGridViewTextBoxColumn"
		Me.TxtLabelProvider1.SetTxtLabel3(Me.FirstNameDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 2))
		'
		'NameDataGridViewTextBoxColumn
		'
		Me.NameDataGridViewTextBoxColumn.DataPropertyName = "Name"
        Me.NameDataGridViewTextBoxColumn.HeaderText = "Name"
        Me.NameDataGridViewTextBoxColumn.Name = "NameDataGridViewTextBoxColumn"
		Me.TxtLabelProvider1.SetTxtLabel3(Me.NameDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 3))
		'
		'CommentDataGridViewTextBoxColumn
		'
		Me.CommentDataGridViewTextBoxColumn.DataPropertyName = "Comment"
        Me.CommentDataGridViewTextBoxColumn.HeaderText = "Bemerkung"
        Me.CommentDataGridViewTextBoxColumn.Name = "CommentDataGridViewTextBoxColumn"
		Me.TxtLabelProvider1.SetTxtLabel3(Me.CommentDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 10))
		'
		'PhoneNumberDataGridViewTextBoxColumn
		'
		Me.PhoneNumberDataGridViewTextBoxColumn.DataPropertyName = "PhoneNumber"
        Me.PhoneNumberDataGridViewTextBoxColumn.HeaderText = "Telefon"
        Me.PhoneNumberDataGridViewTextBoxColumn.Name = "PhoneNumberDataGridViewTextBoxColumn"
		Me.TxtLabelProvider1.SetTxtLabel3(Me.PhoneNumberDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 11))
		'
		'EMailDataGridViewTextBoxColumn
		'
		Me.EMailDataGridViewTextBoxColumn.DataPropertyName = "EMail"
        Me.EMailDataGridViewTextBoxColumn.HeaderText = "E-Mail"
        Me.EMailDataGridViewTextBoxColumn.Name = "EMailDataGridViewTextBoxColumn"
		Me.TxtLabelProvider1.SetTxtLabel3(Me.EMailDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 12))
		'
		'KeyDataGridViewTextBoxColumn
		'
		Me.KeyDataGridViewTextBoxColumn.DataPropertyName = "Key"
        Me.KeyDataGridViewTextBoxColumn.HeaderText = "Key"
        Me.KeyDataGridViewTextBoxColumn.Name = "KeyDataGridViewTextBoxColumn"
        Me.KeyDataGridViewTextBoxColumn.ReadOnly = True
        Me.KeyDataGridViewTextBoxColumn.Visible = False
        '
        'CboValueMemberDataGridViewTextBoxColumn
        '
        Me.CboValueMemberDataGridViewTextBoxColumn.DataPropertyName = "CboValueMember"
        Me.CboValueMemberDataGridViewTextBoxColumn.HeaderText = "CboValueMember"
        Me.CboValueMemberDataGridViewTextBoxColumn.Name = "CboValueMemberDataGridViewTextBoxColumn"
        Me.CboValueMemberDataGridViewTextBoxColumn.ReadOnly = True
        Me.CboValueMemberDataGridViewTextBoxColumn.Visible = False
        '
        'IdDataGridViewTextBoxColumn
        '
        Me.IdDataGridViewTextBoxColumn.DataPropertyName = "Id"
        Me.IdDataGridViewTextBoxColumn.HeaderText = "Id"
        Me.IdDataGridViewTextBoxColumn.Name = "IdDataGridViewTextBoxColumn"
        Me.IdDataGridViewTextBoxColumn.Visible = False
        '
        'CboDisplayMemberDataGridViewTextBoxColumn
        '
        Me.CboDisplayMemberDataGridViewTextBoxColumn.DataPropertyName = "CboDisplayMember"
        Me.CboDisplayMemberDataGridViewTextBoxColumn.HeaderText = "CboDisplayMember"
        Me.CboDisplayMemberDataGridViewTextBoxColumn.Name = "CboDisplayMemberDataGridViewTextBoxColumn"
        Me.CboDisplayMemberDataGridViewTextBoxColumn.ReadOnly = True
        Me.CboDisplayMemberDataGridViewTextBoxColumn.Visible = False
        '
        'CostCenterManagersBindingSource
        '
        Me.CostCenterManagersBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.CostCenterManagers)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.dgvCostCenterManagers, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdSave, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdDelete, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCustomers, 2, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(591, 338)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(3, 311)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Speichern"
		Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdSave, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 4))
		Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(103, 311)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(85, 23)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "Zeile löschen"
		Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdDelete, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 5))
		Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdCustomers
        '
        Me.cmdCustomers.Location = New System.Drawing.Point(203, 311)
        Me.cmdCustomers.Name = "cmdCustomers"
        Me.cmdCustomers.Size = New System.Drawing.Size(94, 23)
        Me.cmdCustomers.TabIndex = 3
        Me.cmdCustomers.Text = "Konten zuordnen"
		Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdCustomers, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 13))
		Me.cmdCustomers.UseVisualStyleBackColor = True
		'
		'TxtLabelProvider1
		'
		Me.TxtLabelProvider1.ProductNumber = 21
        '
        'ControlCostCenterManagers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlCostCenterManagers"
        Me.Size = New System.Drawing.Size(591, 338)
        CType(Me.dgvCostCenterManagers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CostCenterManagersBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvCostCenterManagers As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdCustomers As System.Windows.Forms.Button
    Friend WithEvents CodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FirstNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CommentDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PhoneNumberDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EMailDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KeyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CboValueMemberDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CboDisplayMemberDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CostCenterManagersBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents TxtLabelProvider1 As Ixtelix.TextTranslation.Component.TxtLabelProvider

End Class
