<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlUpdate
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesta da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpUpdate = New System.Windows.Forms.GroupBox()
        Me.UpdatingPanel = New System.Windows.Forms.Panel()
        Me.MainPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.UpdatingLabel = New System.Windows.Forms.Label()
        Me.grpUpdate.SuspendLayout()
        Me.UpdatingPanel.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpUpdate
        '
        Me.grpUpdate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpUpdate.Controls.Add(Me.UpdatingPanel)
        Me.grpUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpUpdate.Location = New System.Drawing.Point(3, 3)
        Me.grpUpdate.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.grpUpdate.Name = "grpUpdate"
        Me.grpUpdate.Size = New System.Drawing.Size(216, 51)
        Me.grpUpdate.TabIndex = 4
        Me.grpUpdate.TabStop = False
        Me.grpUpdate.Text = "Update report"
        '
        'UpdatingPanel
        '
        Me.UpdatingPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UpdatingPanel.Controls.Add(Me.MainPanel)
        Me.UpdatingPanel.Controls.Add(Me.UpdatingLabel)
        Me.UpdatingPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UpdatingPanel.Location = New System.Drawing.Point(3, 16)
        Me.UpdatingPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.UpdatingPanel.Name = "UpdatingPanel"
        Me.UpdatingPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.UpdatingPanel.Size = New System.Drawing.Size(210, 32)
        Me.UpdatingPanel.TabIndex = 2
        '
        'MainPanel
        '
        Me.MainPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MainPanel.ColumnCount = 1
        Me.MainPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainPanel.Controls.Add(Me.cmdUpdate, 0, 1)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(3, 3)
        Me.MainPanel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.RowCount = 2
        Me.MainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.MainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainPanel.Size = New System.Drawing.Size(204, 26)
        Me.MainPanel.TabIndex = 1
        '
        'cmdUpdate
        '
        Me.cmdUpdate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdUpdate.Location = New System.Drawing.Point(0, 0)
        Me.cmdUpdate.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(204, 26)
        Me.cmdUpdate.TabIndex = 1
        Me.cmdUpdate.Text = "Update"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'UpdatingLabel
        '
        Me.UpdatingLabel.AutoSize = True
        Me.UpdatingLabel.Location = New System.Drawing.Point(7, 3)
        Me.UpdatingLabel.Name = "UpdatingLabel"
        Me.UpdatingLabel.Size = New System.Drawing.Size(76, 13)
        Me.UpdatingLabel.TabIndex = 0
        Me.UpdatingLabel.Text = "Wait, Please..."
        '
        'ControlUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpUpdate)
        Me.Name = "ControlUpdate"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(222, 57)
        Me.grpUpdate.ResumeLayout(False)
        Me.UpdatingPanel.ResumeLayout(False)
        Me.UpdatingPanel.PerformLayout()
        Me.MainPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents grpUpdate As GroupBox
    Private WithEvents UpdatingPanel As Panel
    Private WithEvents cmdUpdate As Button
    Private WithEvents UpdatingLabel As Label
    Friend WithEvents MainPanel As TableLayoutPanel
End Class
