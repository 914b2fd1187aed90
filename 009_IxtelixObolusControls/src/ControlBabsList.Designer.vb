<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlBabsList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grpBabs = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdMoveUp = New System.Windows.Forms.Button()
        Me.cmdMoveDown = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvBabs = New System.Windows.Forms.DataGridView()
        Me.colCheckbox = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colTxtDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsBabs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctrlPeriods = New Ixtelix.Obolus.Controls.ControlPeriods()
        Me.grpBabs.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.dgvBabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsBabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBabs
        '
        Me.grpBabs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpBabs.Controls.Add(Me.TableLayoutPanel1)
        Me.grpBabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBabs.Location = New System.Drawing.Point(3, 3)
        Me.grpBabs.Name = "grpBabs"
        Me.grpBabs.Size = New System.Drawing.Size(340, 294)
        Me.grpBabs.TabIndex = 2
        Me.grpBabs.TabStop = False
        Me.grpBabs.Text = "Select Design Nodes"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ctrlPeriods, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(334, 275)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdMoveUp, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdMoveDown, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(309, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(25, 145)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdMoveUp.Image = Symbols.UpArrowShort_Blue_16x16
        Me.cmdMoveUp.Location = New System.Drawing.Point(0, 0)
        Me.cmdMoveUp.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(25, 25)
        Me.cmdMoveUp.TabIndex = 0
        Me.cmdMoveUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMoveUp.UseVisualStyleBackColor = True
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdMoveDown.Image = Symbols.DownArrowShort_Blue_16x16
        Me.cmdMoveDown.Location = New System.Drawing.Point(0, 25)
        Me.cmdMoveDown.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(25, 25)
        Me.cmdMoveDown.TabIndex = 1
        Me.cmdMoveDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMoveDown.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.dgvBabs, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 255.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(309, 145)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'dgvBabs
        '
        Me.dgvBabs.AllowUserToAddRows = False
        Me.dgvBabs.AllowUserToDeleteRows = False
        Me.dgvBabs.AllowUserToResizeColumns = False
        Me.dgvBabs.AllowUserToResizeRows = False
        Me.dgvBabs.BackgroundColor = System.Drawing.Color.White
        Me.dgvBabs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvBabs.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        Me.dgvBabs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvBabs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCheckbox, Me.colTxtDescription})
        Me.dgvBabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBabs.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvBabs.GridColor = System.Drawing.SystemColors.Control
        Me.dgvBabs.Location = New System.Drawing.Point(0, 0)
        Me.dgvBabs.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.dgvBabs.MultiSelect = False
        Me.dgvBabs.Name = "dgvBabs"
        Me.dgvBabs.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        Me.dgvBabs.RowHeadersVisible = False
        Me.dgvBabs.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvBabs.RowTemplate.ContextMenuStrip = Me.cmsBabs
        Me.dgvBabs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBabs.Size = New System.Drawing.Size(307, 145)
        Me.dgvBabs.TabIndex = 3
        '
        'colCheckbox
        '
        Me.colCheckbox.DataPropertyName = "Selected"
        Me.colCheckbox.HeaderText = ""
        Me.colCheckbox.Name = "colCheckbox"
        Me.colCheckbox.Width = 20
        '
        'colTxtDescription
        '
        Me.colTxtDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colTxtDescription.DataPropertyName = "Description"
        Me.colTxtDescription.HeaderText = "BAB"
        Me.colTxtDescription.Name = "colTxtDescription"
        Me.colTxtDescription.ReadOnly = True
        Me.colTxtDescription.ToolTipText = "BAB"
        '
        'cmsBabs
        '
        Me.cmsBabs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmMoveUp, Me.tsmMoveDown})
        Me.cmsBabs.Name = "ContextMenuStrip1"
        Me.cmsBabs.Size = New System.Drawing.Size(138, 48)
        '
        'tsmMoveUp
        '
        Me.tsmMoveUp.Image = Symbols.UpArrowShort_Blue_16x16
        Me.tsmMoveUp.Name = "tsmMoveUp"
        Me.tsmMoveUp.Size = New System.Drawing.Size(137, 22)
        Me.tsmMoveUp.Text = "Move up"
        '
        'tsmMoveDown
        '
        Me.tsmMoveDown.Image = Symbols.DownArrowShort_Blue_16x16
        Me.tsmMoveDown.Name = "tsmMoveDown"
        Me.tsmMoveDown.Size = New System.Drawing.Size(137, 22)
        Me.tsmMoveDown.Text = "Move down"
        '
        'ctrlPeriods
        '
        Me.ctrlPeriods.BackColor = System.Drawing.Color.White
        Me.ctrlPeriods.BackgroundColor = 16777215
        Me.TableLayoutPanel1.SetColumnSpan(Me.ctrlPeriods, 2)
        Me.ctrlPeriods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlPeriods.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctrlPeriods.ForegroundColor = -2147483630
        Me.ctrlPeriods.Location = New System.Drawing.Point(3, 148)
        Me.ctrlPeriods.Name = "ctrlPeriods"
        Me.ctrlPeriods.Padding = New System.Windows.Forms.Padding(3)
        Me.ctrlPeriods.Size = New System.Drawing.Size(328, 124)
        Me.ctrlPeriods.TabIndex = 0
        '
        'ControlBabsList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpBabs)
        Me.Name = "ControlBabsList"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(346, 300)
        Me.grpBabs.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.dgvBabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsBabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents grpBabs As GroupBox
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents TableLayoutPanel2 As TableLayoutPanel
    Private WithEvents cmdMoveUp As Button
    Private WithEvents cmdMoveDown As Button
    Private WithEvents cmsBabs As ContextMenuStrip
    Private WithEvents tsmMoveUp As ToolStripMenuItem
    Private WithEvents tsmMoveDown As ToolStripMenuItem
    Private WithEvents TableLayoutPanel3 As TableLayoutPanel
    Private WithEvents dgvBabs As DataGridView
    Friend WithEvents ctrlPeriods As ControlPeriods
    Friend WithEvents colCheckbox As DataGridViewCheckBoxColumn
    Friend WithEvents colTxtDescription As DataGridViewTextBoxColumn
End Class
