<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ControlDiffTabs
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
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

  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.ctrlTab = New System.Windows.Forms.TabControl()
    Me.TabSelNodesDiff = New System.Windows.Forms.TabPage()
    Me.ctrlSelNodesDiff = New ControlSelNodesDiff()
    Me.TabDiffDefinition = New System.Windows.Forms.TabPage()
    Me.ctrlDiffDefinition = New ControlDiffDefinition()
    Me.ctrlTab.SuspendLayout()
    Me.TabSelNodesDiff.SuspendLayout()
    Me.TabDiffDefinition.SuspendLayout()
    Me.SuspendLayout()
    '
    'ctrlTab
    '
    Me.ctrlTab.Controls.Add(Me.TabSelNodesDiff)
    Me.ctrlTab.Controls.Add(Me.TabDiffDefinition)
    Me.ctrlTab.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ctrlTab.Location = New System.Drawing.Point(0, 0)
    Me.ctrlTab.Margin = New System.Windows.Forms.Padding(0)
    Me.ctrlTab.Name = "ctrlTab"
    Me.ctrlTab.SelectedIndex = 0
    Me.ctrlTab.Size = New System.Drawing.Size(356, 184)
    Me.ctrlTab.TabIndex = 0
    '
    'TabSelNodesDiff
    '
    Me.TabSelNodesDiff.Controls.Add(Me.ctrlSelNodesDiff)
    Me.TabSelNodesDiff.Location = New System.Drawing.Point(4, 22)
    Me.TabSelNodesDiff.Margin = New System.Windows.Forms.Padding(0)
    Me.TabSelNodesDiff.Name = "TabSelNodesDiff"
    Me.TabSelNodesDiff.Size = New System.Drawing.Size(348, 158)
    Me.TabSelNodesDiff.TabIndex = 0
    Me.TabSelNodesDiff.Text = "TabPage1"
    Me.TabSelNodesDiff.UseVisualStyleBackColor = True
    '
    'ctrlSelNodesDiff
    '
    Me.ctrlSelNodesDiff.BackColor = System.Drawing.Color.White
    Me.ctrlSelNodesDiff.BackgroundColor = 16777215
    Me.ctrlSelNodesDiff.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ctrlSelNodesDiff.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ctrlSelNodesDiff.ForegroundColor = -2147483630
    Me.ctrlSelNodesDiff.Location = New System.Drawing.Point(0, 0)
    Me.ctrlSelNodesDiff.Name = "ctrlSelNodesDiff"
    Me.ctrlSelNodesDiff.Padding = New System.Windows.Forms.Padding(3)
    Me.ctrlSelNodesDiff.Size = New System.Drawing.Size(348, 158)
    Me.ctrlSelNodesDiff.TabIndex = 0
    '
    'TabDiffDefinition
    '
    Me.TabDiffDefinition.Controls.Add(Me.ctrlDiffDefinition)
    Me.TabDiffDefinition.Location = New System.Drawing.Point(4, 22)
    Me.TabDiffDefinition.Name = "TabDiffDefinition"
    Me.TabDiffDefinition.Padding = New System.Windows.Forms.Padding(3)
    Me.TabDiffDefinition.Size = New System.Drawing.Size(348, 158)
    Me.TabDiffDefinition.TabIndex = 1
    Me.TabDiffDefinition.Text = "TabPage2"
    Me.TabDiffDefinition.UseVisualStyleBackColor = True
    '
    'ctrlDiffDefinition
    '
    Me.ctrlDiffDefinition.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ctrlDiffDefinition.Location = New System.Drawing.Point(3, 3)
    Me.ctrlDiffDefinition.Margin = New System.Windows.Forms.Padding(0)
    Me.ctrlDiffDefinition.Name = "ctrlDiffDefinition"
    Me.ctrlDiffDefinition.Size = New System.Drawing.Size(342, 152)
    Me.ctrlDiffDefinition.TabIndex = 0
    '
    'ControlDiffTabs
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.ctrlTab)
    Me.Margin = New System.Windows.Forms.Padding(0)
    Me.Name = "ControlDiffTabs"
    Me.Size = New System.Drawing.Size(356, 184)
    Me.ctrlTab.ResumeLayout(False)
    Me.TabSelNodesDiff.ResumeLayout(False)
    Me.TabDiffDefinition.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

  Private WithEvents ctrlTab As System.Windows.Forms.TabControl
  Private WithEvents TabSelNodesDiff As System.Windows.Forms.TabPage
  Private WithEvents TabDiffDefinition As System.Windows.Forms.TabPage
  Private WithEvents ctrlSelNodesDiff As ControlSelNodesDiff
  Private WithEvents ctrlDiffDefinition As ControlDiffDefinition

End Class
