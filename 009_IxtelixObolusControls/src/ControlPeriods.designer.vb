Partial Class ControlPeriods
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
        Me.ComboboxPanel = New System.Windows.Forms.Panel()
        Me.PeriodComboBox = New System.Windows.Forms.ComboBox()
        Me.CheckboxPanel = New System.Windows.Forms.Panel()
        Me.FromToPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ToLabel = New System.Windows.Forms.Label()
        Me.FromLabel = New System.Windows.Forms.Label()
        Me.PeriodToComboBox = New System.Windows.Forms.ComboBox()
        Me.PeriodFromComboBox = New System.Windows.Forms.ComboBox()
        Me.lstPeriods = New System.Windows.Forms.CheckedListBox()
        Me.PeriodsGroupBox = New System.Windows.Forms.GroupBox()
        Me.ComboboxPanel.SuspendLayout()
        Me.CheckboxPanel.SuspendLayout()
        Me.FromToPanel.SuspendLayout()
        Me.PeriodsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboboxPanel
        '
        Me.ComboboxPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ComboboxPanel.Controls.Add(Me.PeriodComboBox)
        Me.ComboboxPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboboxPanel.Location = New System.Drawing.Point(3, 16)
        Me.ComboboxPanel.Name = "ComboboxPanel"
        Me.ComboboxPanel.Size = New System.Drawing.Size(233, 86)
        Me.ComboboxPanel.TabIndex = 12
        '
        'PeriodComboBox
        '
        Me.PeriodComboBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.PeriodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodComboBox.FormattingEnabled = True
        Me.PeriodComboBox.Location = New System.Drawing.Point(0, 0)
        Me.PeriodComboBox.Name = "PeriodComboBox"
        Me.PeriodComboBox.Size = New System.Drawing.Size(233, 21)
        Me.PeriodComboBox.TabIndex = 2
        '
        'CheckboxPanel
        '
        Me.CheckboxPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CheckboxPanel.Controls.Add(Me.FromToPanel)
        Me.CheckboxPanel.Controls.Add(Me.lstPeriods)
        Me.CheckboxPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckboxPanel.Location = New System.Drawing.Point(3, 16)
        Me.CheckboxPanel.MinimumSize = New System.Drawing.Size(50, 50)
        Me.CheckboxPanel.Name = "CheckboxPanel"
        Me.CheckboxPanel.Size = New System.Drawing.Size(233, 86)
        Me.CheckboxPanel.TabIndex = 10
        '
        'FromToPanel
        '
        Me.FromToPanel.ColumnCount = 2
        Me.FromToPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.FromToPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FromToPanel.Controls.Add(Me.ToLabel, 0, 1)
        Me.FromToPanel.Controls.Add(Me.FromLabel, 0, 0)
        Me.FromToPanel.Controls.Add(Me.PeriodToComboBox, 1, 1)
        Me.FromToPanel.Controls.Add(Me.PeriodFromComboBox, 1, 0)
        Me.FromToPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FromToPanel.Location = New System.Drawing.Point(0, 0)
        Me.FromToPanel.Name = "FromToPanel"
        Me.FromToPanel.RowCount = 2
        Me.FromToPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FromToPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FromToPanel.Size = New System.Drawing.Size(233, 86)
        Me.FromToPanel.TabIndex = 11
        '
        'ToLabel
        '
        Me.ToLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToLabel.AutoSize = True
        Me.ToLabel.Location = New System.Drawing.Point(3, 58)
        Me.ToLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.ToLabel.Name = "ToLabel"
        Me.ToLabel.Size = New System.Drawing.Size(30, 13)
        Me.ToLabel.TabIndex = 3
        Me.ToLabel.Text = "To"
        '
        'FromLabel
        '
        Me.FromLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FromLabel.AutoSize = True
        Me.FromLabel.Location = New System.Drawing.Point(3, 15)
        Me.FromLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.FromLabel.Name = "FromLabel"
        Me.FromLabel.Size = New System.Drawing.Size(30, 13)
        Me.FromLabel.TabIndex = 2
        Me.FromLabel.Text = "From"
        '
        'PeriodToComboBox
        '
        Me.PeriodToComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PeriodToComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodToComboBox.FormattingEnabled = True
        Me.PeriodToComboBox.Location = New System.Drawing.Point(39, 54)
        Me.PeriodToComboBox.Name = "PeriodToComboBox"
        Me.PeriodToComboBox.Size = New System.Drawing.Size(191, 21)
        Me.PeriodToComboBox.TabIndex = 1
        '
        'PeriodFromComboBox
        '
        Me.PeriodFromComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PeriodFromComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodFromComboBox.FormattingEnabled = True
        Me.PeriodFromComboBox.Location = New System.Drawing.Point(39, 11)
        Me.PeriodFromComboBox.Name = "PeriodFromComboBox"
        Me.PeriodFromComboBox.Size = New System.Drawing.Size(191, 21)
        Me.PeriodFromComboBox.TabIndex = 0
        '
        'lstPeriods
        '
        Me.lstPeriods.CheckOnClick = True
        Me.lstPeriods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPeriods.FormattingEnabled = True
        Me.lstPeriods.Location = New System.Drawing.Point(0, 0)
        Me.lstPeriods.Name = "lstPeriods"
        Me.lstPeriods.Size = New System.Drawing.Size(233, 86)
        Me.lstPeriods.TabIndex = 1
        '
        'PeriodsGroupBox
        '
        Me.PeriodsGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PeriodsGroupBox.Controls.Add(Me.CheckboxPanel)
        Me.PeriodsGroupBox.Controls.Add(Me.ComboboxPanel)
        Me.PeriodsGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PeriodsGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.PeriodsGroupBox.Name = "PeriodsGroupBox"
        Me.PeriodsGroupBox.Size = New System.Drawing.Size(239, 105)
        Me.PeriodsGroupBox.TabIndex = 3
        Me.PeriodsGroupBox.TabStop = False
        Me.PeriodsGroupBox.Text = "Select Periods"
        '
        'ControlPeriods
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PeriodsGroupBox)
        Me.Name = "ControlPeriods"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(245, 111)
        Me.ComboboxPanel.ResumeLayout(False)
        Me.CheckboxPanel.ResumeLayout(False)
        Me.FromToPanel.ResumeLayout(False)
        Me.FromToPanel.PerformLayout()
        Me.PeriodsGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ComboboxPanel As System.Windows.Forms.Panel
    Private WithEvents PeriodComboBox As System.Windows.Forms.ComboBox
    Private WithEvents CheckboxPanel As System.Windows.Forms.Panel
    Private WithEvents lstPeriods As System.Windows.Forms.CheckedListBox
    Private WithEvents PeriodsGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents PeriodToComboBox As System.Windows.Forms.ComboBox
    Private WithEvents PeriodFromComboBox As System.Windows.Forms.ComboBox
    Private WithEvents ToLabel As System.Windows.Forms.Label
    Private WithEvents FromLabel As System.Windows.Forms.Label
    Private WithEvents FromToPanel As System.Windows.Forms.TableLayoutPanel
End Class
