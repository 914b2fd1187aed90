<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlDesNodesFromTo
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
        Me.grpDesNodes = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.ctrlDesNodesFrom = New Ixtelix.Obolus.Controls.ControlDesignNodes()
        Me.ctrlDesNodesTo = New Ixtelix.Obolus.Controls.ControlDesignNodes()
        Me.grpDesNodes.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDesNodes
        '
        Me.grpDesNodes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpDesNodes.Controls.Add(Me.TableLayoutPanel1)
        Me.grpDesNodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDesNodes.Location = New System.Drawing.Point(3, 3)
        Me.grpDesNodes.Name = "grpDesNodes"
        Me.grpDesNodes.Size = New System.Drawing.Size(262, 109)
        Me.grpDesNodes.TabIndex = 1
        Me.grpDesNodes.TabStop = False
        Me.grpDesNodes.Text = "GroupBox1"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblTo, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ctrlDesNodesFrom, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ctrlDesNodesTo, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblFrom, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(256, 90)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblTo
        '
        Me.lblTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(3, 61)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(30, 13)
        Me.lblTo.TabIndex = 3
        Me.lblTo.Text = "To"
        '
        'lblFrom
        '
        Me.lblFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(3, 16)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(30, 13)
        Me.lblFrom.TabIndex = 2
        Me.lblFrom.Text = "From"
        '
        'ctrlDesNodesFrom
        '
        Me.ctrlDesNodesFrom.AutoSize = True
        Me.ctrlDesNodesFrom.BackColor = System.Drawing.Color.White
        Me.ctrlDesNodesFrom.BackgroundColor = 16777215
        Me.ctrlDesNodesFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlDesNodesFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctrlDesNodesFrom.ForegroundColor = -2147483630
        Me.ctrlDesNodesFrom.grpDesNodesVisible = False
        Me.ctrlDesNodesFrom.Location = New System.Drawing.Point(39, 3)
        Me.ctrlDesNodesFrom.Name = "ctrlDesNodesFrom"
        Me.ctrlDesNodesFrom.Padding = New System.Windows.Forms.Padding(3, 6, 0, 0)
        Me.ctrlDesNodesFrom.Size = New System.Drawing.Size(214, 39)
        Me.ctrlDesNodesFrom.TabIndex = 0
        '
        'ctrlDesNodesTo
        '
        Me.ctrlDesNodesTo.AutoSize = True
        Me.ctrlDesNodesTo.BackColor = System.Drawing.Color.White
        Me.ctrlDesNodesTo.BackgroundColor = 16777215
        Me.ctrlDesNodesTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlDesNodesTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctrlDesNodesTo.ForegroundColor = -2147483630
        Me.ctrlDesNodesTo.grpDesNodesVisible = False
        Me.ctrlDesNodesTo.Location = New System.Drawing.Point(39, 48)
        Me.ctrlDesNodesTo.Name = "ctrlDesNodesTo"
        Me.ctrlDesNodesTo.Padding = New System.Windows.Forms.Padding(3, 6, 0, 0)
        Me.ctrlDesNodesTo.Size = New System.Drawing.Size(214, 39)
        Me.ctrlDesNodesTo.TabIndex = 1
        '
        'ControlDesNodesFromTo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpDesNodes)
        Me.MinimumSize = New System.Drawing.Size(268, 115)
        Me.Name = "ControlDesNodesFromTo"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(268, 115)
        Me.grpDesNodes.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctrlDesNodesFrom As ControlDesignNodes
    Friend WithEvents grpDesNodes As GroupBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ctrlDesNodesTo As ControlDesignNodes
    Friend WithEvents lblFrom As Label
    Friend WithEvents lblTo As Label
End Class
