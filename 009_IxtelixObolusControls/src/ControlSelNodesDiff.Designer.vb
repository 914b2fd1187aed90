<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlSelNodesDiff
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
        Me.grpDesignNodes = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdMoveUp = New System.Windows.Forms.Button()
        Me.cmdMoveDown = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvDesignNodes = New System.Windows.Forms.DataGridView()
        Me.dgvCheckbox = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvTxtDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvCheckboxDiff = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvCheckboxDiffPercent = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmsDesignNodes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlbLiveSearch = New System.Windows.Forms.TableLayoutPanel()
        Me.txtLiveSearch = New System.Windows.Forms.TextBox()
        Me.lblLiveSearch = New System.Windows.Forms.Label()
        Me.cmdLiveSearchClear = New System.Windows.Forms.Button()
        Me.grpDesignNodes.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.dgvDesignNodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsDesignNodes.SuspendLayout()
        Me.tlbLiveSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDesignNodes
        '
        Me.grpDesignNodes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpDesignNodes.Controls.Add(Me.TableLayoutPanel1)
        Me.grpDesignNodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDesignNodes.Location = New System.Drawing.Point(3, 3)
        Me.grpDesignNodes.Name = "grpDesignNodes"
        Me.grpDesignNodes.Size = New System.Drawing.Size(288, 165)
        Me.grpDesignNodes.TabIndex = 2
        Me.grpDesignNodes.TabStop = False
        Me.grpDesignNodes.Text = "Select Design Nodes"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(282, 146)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdMoveUp, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdMoveDown, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(257, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(25, 146)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdMoveUp.Image = Global.Ixtelix.Obolus.Controls.Symbols.UpArrowShort_Blue_16x16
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
        Me.cmdMoveDown.Image = Global.Ixtelix.Obolus.Controls.Symbols.DownArrowShort_Blue_16x16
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
        Me.TableLayoutPanel3.Controls.Add(Me.dgvDesignNodes, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.tlbLiveSearch, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(257, 146)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'dgvDesignNodes
        '
        Me.dgvDesignNodes.AllowUserToAddRows = False
        Me.dgvDesignNodes.AllowUserToDeleteRows = False
        Me.dgvDesignNodes.AllowUserToResizeRows = False
        Me.dgvDesignNodes.BackgroundColor = System.Drawing.Color.White
        Me.dgvDesignNodes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvDesignNodes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        Me.dgvDesignNodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvDesignNodes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvCheckbox, Me.dgvTxtDescription, Me.dgvCheckboxDiff, Me.dgvCheckboxDiffPercent})
        Me.dgvDesignNodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDesignNodes.GridColor = System.Drawing.SystemColors.Control
        Me.dgvDesignNodes.Location = New System.Drawing.Point(0, 24)
        Me.dgvDesignNodes.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.dgvDesignNodes.MultiSelect = False
        Me.dgvDesignNodes.Name = "dgvDesignNodes"
        Me.dgvDesignNodes.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        Me.dgvDesignNodes.RowHeadersVisible = False
        Me.dgvDesignNodes.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDesignNodes.RowTemplate.ContextMenuStrip = Me.cmsDesignNodes
        Me.dgvDesignNodes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDesignNodes.Size = New System.Drawing.Size(255, 122)
        Me.dgvDesignNodes.TabIndex = 3
        '
        'dgvCheckbox
        '
        Me.dgvCheckbox.DataPropertyName = "Selected"
        Me.dgvCheckbox.HeaderText = ""
        Me.dgvCheckbox.Name = "dgvCheckbox"
        Me.dgvCheckbox.Width = 20
        '
        'dgvTxtDescription
        '
        Me.dgvTxtDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvTxtDescription.DataPropertyName = "Description"
        Me.dgvTxtDescription.HeaderText = "Spalten"
        Me.dgvTxtDescription.Name = "dgvTxtDescription"
        Me.dgvTxtDescription.ReadOnly = True
        Me.dgvTxtDescription.ToolTipText = "Spalten"
        '
        'dgvCheckboxDiff
        '
        Me.dgvCheckboxDiff.DataPropertyName = "DiffValue"
        Me.dgvCheckboxDiff.HeaderText = "Diff"
        Me.dgvCheckboxDiff.Name = "dgvCheckboxDiff"
        Me.dgvCheckboxDiff.ToolTipText = "Diff value"
        Me.dgvCheckboxDiff.Width = 40
        '
        'dgvCheckboxDiffPercent
        '
        Me.dgvCheckboxDiffPercent.DataPropertyName = "DiffPercentage"
        Me.dgvCheckboxDiffPercent.HeaderText = "%"
        Me.dgvCheckboxDiffPercent.Name = "dgvCheckboxDiffPercent"
        Me.dgvCheckboxDiffPercent.ToolTipText = "Diff %"
        Me.dgvCheckboxDiffPercent.Width = 40
        '
        'cmsDesignNodes
        '
        Me.cmsDesignNodes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmMoveUp, Me.tsmMoveDown})
        Me.cmsDesignNodes.Name = "ContextMenuStrip1"
        Me.cmsDesignNodes.Size = New System.Drawing.Size(138, 48)
        '
        'tsmMoveUp
        '
        Me.tsmMoveUp.Image = Global.Ixtelix.Obolus.Controls.Symbols.UpArrowShort_Blue_16x16
        Me.tsmMoveUp.Name = "tsmMoveUp"
        Me.tsmMoveUp.Size = New System.Drawing.Size(137, 22)
        Me.tsmMoveUp.Text = "Move up"
        '
        'tsmMoveDown
        '
        Me.tsmMoveDown.Image = Global.Ixtelix.Obolus.Controls.Symbols.DownArrowShort_Blue_16x16
        Me.tsmMoveDown.Name = "tsmMoveDown"
        Me.tsmMoveDown.Size = New System.Drawing.Size(137, 22)
        Me.tsmMoveDown.Text = "Move down"
        '
        'tlbLiveSearch
        '
        Me.tlbLiveSearch.ColumnCount = 3
        Me.tlbLiveSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlbLiveSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlbLiveSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlbLiveSearch.Controls.Add(Me.txtLiveSearch, 1, 0)
        Me.tlbLiveSearch.Controls.Add(Me.lblLiveSearch, 0, 0)
        Me.tlbLiveSearch.Controls.Add(Me.cmdLiveSearchClear, 2, 0)
        Me.tlbLiveSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlbLiveSearch.Location = New System.Drawing.Point(0, 0)
        Me.tlbLiveSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.tlbLiveSearch.Name = "tlbLiveSearch"
        Me.tlbLiveSearch.RowCount = 1
        Me.tlbLiveSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlbLiveSearch.Size = New System.Drawing.Size(257, 24)
        Me.tlbLiveSearch.TabIndex = 4
        '
        'txtLiveSearch
        '
        Me.txtLiveSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLiveSearch.Location = New System.Drawing.Point(41, 2)
        Me.txtLiveSearch.Margin = New System.Windows.Forms.Padding(0, 2, 2, 0)
        Me.txtLiveSearch.Name = "txtLiveSearch"
        Me.txtLiveSearch.Size = New System.Drawing.Size(187, 20)
        Me.txtLiveSearch.TabIndex = 0
        '
        'lblLiveSearch
        '
        Me.lblLiveSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLiveSearch.AutoSize = True
        Me.lblLiveSearch.Location = New System.Drawing.Point(0, 5)
        Me.lblLiveSearch.Margin = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblLiveSearch.Name = "lblLiveSearch"
        Me.lblLiveSearch.Size = New System.Drawing.Size(41, 13)
        Me.lblLiveSearch.TabIndex = 1
        Me.lblLiveSearch.Text = "Search"
        '
        'cmdLiveSearchClear
        '
        Me.cmdLiveSearchClear.BackColor = System.Drawing.Color.Transparent
        Me.cmdLiveSearchClear.BackgroundImage = Global.Ixtelix.Obolus.Controls.Symbols.DeleteHS
        Me.cmdLiveSearchClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdLiveSearchClear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdLiveSearchClear.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmdLiveSearchClear.FlatAppearance.BorderSize = 0
        Me.cmdLiveSearchClear.ForeColor = System.Drawing.Color.White
        Me.cmdLiveSearchClear.Location = New System.Drawing.Point(230, 0)
        Me.cmdLiveSearchClear.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.cmdLiveSearchClear.Name = "cmdLiveSearchClear"
        Me.cmdLiveSearchClear.Size = New System.Drawing.Size(25, 24)
        Me.cmdLiveSearchClear.TabIndex = 2
        Me.cmdLiveSearchClear.UseVisualStyleBackColor = False
        '
        'ControlSelNodesDiff
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpDesignNodes)
        Me.Name = "ControlSelNodesDiff"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(294, 171)
        Me.grpDesignNodes.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.dgvDesignNodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsDesignNodes.ResumeLayout(False)
        Me.tlbLiveSearch.ResumeLayout(False)
        Me.tlbLiveSearch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents grpDesignNodes As GroupBox
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents TableLayoutPanel2 As TableLayoutPanel
    Private WithEvents cmdMoveUp As Button
    Private WithEvents cmdMoveDown As Button
    Private WithEvents dgvDesignNodes As DataGridView
    Private WithEvents TableLayoutPanel3 As TableLayoutPanel
    Private WithEvents tlbLiveSearch As TableLayoutPanel
    Private WithEvents txtLiveSearch As TextBox
    Private WithEvents lblLiveSearch As Label
    Private WithEvents cmdLiveSearchClear As Button
    Private WithEvents cmsDesignNodes As ContextMenuStrip
    Private WithEvents tsmMoveUp As ToolStripMenuItem
    Private WithEvents tsmMoveDown As ToolStripMenuItem
    Friend WithEvents dgvCheckbox As DataGridViewCheckBoxColumn
    Friend WithEvents dgvTxtDescription As DataGridViewTextBoxColumn
    Friend WithEvents dgvCheckboxDiff As DataGridViewCheckBoxColumn
    Friend WithEvents dgvCheckboxDiffPercent As DataGridViewCheckBoxColumn
End Class
