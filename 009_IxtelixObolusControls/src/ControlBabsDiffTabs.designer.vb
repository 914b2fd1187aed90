<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlBabsDiffTabs
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ctrlTab = New System.Windows.Forms.TabControl()
        Me.TabBabsList = New System.Windows.Forms.TabPage()
        Me.ctrlBabsList = New Ixtelix.Obolus.Controls.ControlBabsList()
        Me.TabBabsDiff = New System.Windows.Forms.TabPage()
        Me.ctrlBabsDiff = New Ixtelix.Obolus.Controls.ControlBabsDiffDefinition()
        Me.ctrlTab.SuspendLayout()
        Me.TabBabsList.SuspendLayout()
        Me.TabBabsDiff.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctrlTab
        '
        Me.ctrlTab.Controls.Add(Me.TabBabsList)
        Me.ctrlTab.Controls.Add(Me.TabBabsDiff)
        Me.ctrlTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlTab.Location = New System.Drawing.Point(0, 0)
        Me.ctrlTab.Margin = New System.Windows.Forms.Padding(0)
        Me.ctrlTab.Name = "ctrlTab"
        Me.ctrlTab.SelectedIndex = 0
        Me.ctrlTab.Size = New System.Drawing.Size(356, 300)
        Me.ctrlTab.TabIndex = 0
        '
        'TabBabsList
        '
        Me.TabBabsList.Controls.Add(Me.ctrlBabsList)
        Me.TabBabsList.Location = New System.Drawing.Point(4, 22)
        Me.TabBabsList.Margin = New System.Windows.Forms.Padding(0)
        Me.TabBabsList.Name = "TabBabsList"
        Me.TabBabsList.Size = New System.Drawing.Size(348, 274)
        Me.TabBabsList.TabIndex = 0
        Me.TabBabsList.Text = "TabPage1"
        Me.TabBabsList.UseVisualStyleBackColor = True
        '
        'ctrlBabsList
        '
        Me.ctrlBabsList.colCheckboxToolTip = ""
        Me.ctrlBabsList.colDescrTitle = "BAB"
        Me.ctrlBabsList.colDescrToolTip = "BAB"
        Me.ctrlBabsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlBabsList.Location = New System.Drawing.Point(0, 0)
        Me.ctrlBabsList.MaxCheckedItems = 0
        Me.ctrlBabsList.Name = "ctrlBabsList"
        Me.ctrlBabsList.Padding = New System.Windows.Forms.Padding(3)
        Me.ctrlBabsList.Size = New System.Drawing.Size(348, 274)
        Me.ctrlBabsList.TabIndex = 0
        Me.ctrlBabsList.Title = "Select Babs"
        '
        'TabBabsDiff
        '
        Me.TabBabsDiff.Controls.Add(Me.ctrlBabsDiff)
        Me.TabBabsDiff.Location = New System.Drawing.Point(4, 22)
        Me.TabBabsDiff.Name = "TabBabsDiff"
        Me.TabBabsDiff.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBabsDiff.Size = New System.Drawing.Size(348, 268)
        Me.TabBabsDiff.TabIndex = 1
        Me.TabBabsDiff.Text = "TabPage2"
        Me.TabBabsDiff.UseVisualStyleBackColor = True
        '
        'ctrlBabsDiff
        '
        Me.ctrlBabsDiff.ColumnCaptionToolTipText = "Select caption for the diff which will be column caption"
        Me.ctrlBabsDiff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrlBabsDiff.Location = New System.Drawing.Point(3, 3)
        Me.ctrlBabsDiff.Name = "ctrlBabsDiff"
        Me.ctrlBabsDiff.Size = New System.Drawing.Size(342, 262)
        Me.ctrlBabsDiff.TabIndex = 0
        '
        'ControlBabsDiffTabs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctrlTab)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ControlBabsDiffTabs"
        Me.Size = New System.Drawing.Size(356, 300)
        Me.ctrlTab.ResumeLayout(False)
        Me.TabBabsList.ResumeLayout(False)
        Me.TabBabsDiff.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ctrlTab As System.Windows.Forms.TabControl
    Private WithEvents TabBabsList As System.Windows.Forms.TabPage
    Private WithEvents TabBabsDiff As System.Windows.Forms.TabPage
    Friend WithEvents ctrlBabsList As ControlBabsList
    Friend WithEvents ctrlBabsDiff As ControlBabsDiffDefinition
End Class
