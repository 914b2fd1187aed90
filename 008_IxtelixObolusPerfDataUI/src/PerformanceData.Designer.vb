<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerformanceData
    Inherits Ixtelix.Utilities.ExtendedUserControl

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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvPFType = New System.Windows.Forms.DataGridView
        Me.dgvtxtId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtPFName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtDescription = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.typPFType = New System.Windows.Forms.TableLayoutPanel
        Me.cmdDefine = New Ixtelix.Utilities.ExtendedButton
        Me.typPFEntries = New System.Windows.Forms.TableLayoutPanel
        Me.cmdDeleteAllValues = New Ixtelix.Utilities.ExtendedButton
        Me.dgvEntries = New Ixtelix.Utilities.ExtendedDataGridView(Me.components)
        Me.dgvcmdDelete = New System.Windows.Forms.DataGridViewButtonColumn
        CType(Me.dgvPFType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.typPFType.SuspendLayout()
        Me.typPFEntries.SuspendLayout()
        CType(Me.dgvEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvPFType
        '
        Me.dgvPFType.AllowUserToAddRows = False
        Me.dgvPFType.AllowUserToDeleteRows = False
        Me.dgvPFType.AllowUserToResizeRows = False
        Me.dgvPFType.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPFType.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvPFType.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvPFType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvPFType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPFType.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvtxtId, Me.dgvtxtPFName, Me.dgvtxtDescription})
        Me.dgvPFType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPFType.Location = New System.Drawing.Point(3, 3)
        Me.dgvPFType.MinimumSize = New System.Drawing.Size(100, 50)
        Me.dgvPFType.MultiSelect = False
        Me.dgvPFType.Name = "dgvPFType"
        Me.dgvPFType.ReadOnly = True
        Me.dgvPFType.RowHeadersVisible = False
        Me.dgvPFType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPFType.Size = New System.Drawing.Size(244, 619)
        Me.dgvPFType.TabIndex = 0
        '
        'dgvtxtId
        '
        Me.dgvtxtId.DataPropertyName = "Id"
        Me.dgvtxtId.HeaderText = "Id"
        Me.dgvtxtId.Name = "dgvtxtId"
        Me.dgvtxtId.ReadOnly = True
        Me.dgvtxtId.Visible = False
        '
        'dgvtxtPFName
        '
        Me.dgvtxtPFName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvtxtPFName.DataPropertyName = "Name"
        Me.dgvtxtPFName.FillWeight = 40.60914!
        Me.dgvtxtPFName.HeaderText = "Name"
        Me.dgvtxtPFName.Name = "dgvtxtPFName"
        Me.dgvtxtPFName.ReadOnly = True
        Me.dgvtxtPFName.Width = 98
        '
        'dgvtxtDescription
        '
        Me.dgvtxtDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvtxtDescription.DataPropertyName = "Description"
        Me.dgvtxtDescription.FillWeight = 59.39086!
        Me.dgvtxtDescription.HeaderText = "Beschreibung"
        Me.dgvtxtDescription.Name = "dgvtxtDescription"
        Me.dgvtxtDescription.ReadOnly = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.typPFType)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.typPFEntries)
        Me.SplitContainer1.Panel2MinSize = 300
        Me.SplitContainer1.Size = New System.Drawing.Size(780, 654)
        Me.SplitContainer1.SplitterDistance = 250
        Me.SplitContainer1.TabIndex = 5
        '
        'typPFType
        '
        Me.typPFType.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.typPFType.ColumnCount = 1
        Me.typPFType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.typPFType.Controls.Add(Me.dgvPFType, 0, 0)
        Me.typPFType.Controls.Add(Me.cmdDefine, 0, 1)
        Me.typPFType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.typPFType.Location = New System.Drawing.Point(0, 0)
        Me.typPFType.MinimumSize = New System.Drawing.Size(100, 50)
        Me.typPFType.Name = "typPFType"
        Me.typPFType.RowCount = 2
        Me.typPFType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.typPFType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.typPFType.Size = New System.Drawing.Size(250, 654)
        Me.typPFType.TabIndex = 7
        '
        'cmdDefine
        '
        Me.cmdDefine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDefine.Location = New System.Drawing.Point(3, 628)
        Me.cmdDefine.Name = "cmdDefine"
        Me.cmdDefine.NotDisable = True
        Me.cmdDefine.Size = New System.Drawing.Size(75, 23)
        Me.cmdDefine.TabIndex = 6
        Me.cmdDefine.Text = "Definieren"
        Me.cmdDefine.UseVisualStyleBackColor = True
        '
        'typPFEntries
        '
        Me.typPFEntries.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.typPFEntries.ColumnCount = 1
        Me.typPFEntries.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.typPFEntries.Controls.Add(Me.cmdDeleteAllValues, 0, 1)
        Me.typPFEntries.Controls.Add(Me.dgvEntries, 0, 0)
        Me.typPFEntries.Dock = System.Windows.Forms.DockStyle.Fill
        Me.typPFEntries.Location = New System.Drawing.Point(0, 0)
        Me.typPFEntries.MinimumSize = New System.Drawing.Size(100, 50)
        Me.typPFEntries.Name = "typPFEntries"
        Me.typPFEntries.RowCount = 2
        Me.typPFEntries.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.typPFEntries.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.typPFEntries.Size = New System.Drawing.Size(526, 654)
        Me.typPFEntries.TabIndex = 8
        '
        'cmdDeleteAllValues
        '
        Me.cmdDeleteAllValues.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteAllValues.Location = New System.Drawing.Point(373, 628)
        Me.cmdDeleteAllValues.Name = "cmdDeleteAllValues"
        Me.cmdDeleteAllValues.Size = New System.Drawing.Size(150, 23)
        Me.cmdDeleteAllValues.TabIndex = 7
        Me.cmdDeleteAllValues.Text = "Alle Werte löschen"
        Me.cmdDeleteAllValues.UseVisualStyleBackColor = True
        '
        'dgvEntries
        '
        Me.dgvEntries.AllowUserToAddRows = False
        Me.dgvEntries.AllowUserToResizeRows = False
        Me.dgvEntries.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvEntries.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvEntries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEntries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcmdDelete})
        Me.dgvEntries.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEntries.Location = New System.Drawing.Point(3, 3)
        Me.dgvEntries.MinimumSize = New System.Drawing.Size(100, 50)
        Me.dgvEntries.MultiSelect = False
        Me.dgvEntries.Name = "dgvEntries"
        Me.dgvEntries.RowHeadersVisible = False
        Me.dgvEntries.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvEntries.Size = New System.Drawing.Size(520, 619)
        Me.dgvEntries.TabIndex = 1
        '
        'dgvcmdDelete
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Red
        Me.dgvcmdDelete.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvcmdDelete.HeaderText = ""
        Me.dgvcmdDelete.Name = "dgvcmdDelete"
        Me.dgvcmdDelete.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvcmdDelete.Text = "û"
        Me.dgvcmdDelete.UseColumnTextForButtonValue = True
        Me.dgvcmdDelete.Width = 25
        '
        'PerformanceData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "PerformanceData"
        Me.Size = New System.Drawing.Size(780, 654)
        CType(Me.dgvPFType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.typPFType.ResumeLayout(False)
        Me.typPFEntries.ResumeLayout(False)
        CType(Me.dgvEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvEntries As Ixtelix.Utilities.ExtendedDataGridView
    Private WithEvents dgvPFType As System.Windows.Forms.DataGridView
    Private WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Private WithEvents typPFType As System.Windows.Forms.TableLayoutPanel
    Private WithEvents typPFEntries As System.Windows.Forms.TableLayoutPanel
    Private WithEvents dgvtxtId As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtPFName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents cmdDefine As Ixtelix.Utilities.ExtendedButton
    Private WithEvents cmdDeleteAllValues As Ixtelix.Utilities.ExtendedButton
    Private WithEvents dgvcmdDelete As System.Windows.Forms.DataGridViewButtonColumn

End Class
