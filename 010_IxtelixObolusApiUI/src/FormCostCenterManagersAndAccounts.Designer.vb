<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCostCenterManagersAndAccounts
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver()
        Me.ControlCostCenterManagersAndAccounts1 = New Ixtelix.Obolus.Api.UI.ControlCostCenterManagersAndAccounts()
        Me.SuspendLayout()
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'ControlCostCenterManagersAndAccounts1
        '
        Me.ControlCostCenterManagersAndAccounts1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlCostCenterManagersAndAccounts1.Location = New System.Drawing.Point(0, 0)
        Me.ControlCostCenterManagersAndAccounts1.Name = "ControlCostCenterManagersAndAccounts1"
        Me.ControlCostCenterManagersAndAccounts1.Size = New System.Drawing.Size(717, 459)
        Me.ControlCostCenterManagersAndAccounts1.TabIndex = 0
        '
        'FormCostCenterManagersAndAccounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(717, 459)
        Me.Controls.Add(Me.ControlCostCenterManagersAndAccounts1)
        Me.Name = "FormCostCenterManagersAndAccounts"
        Me.Text = "FormCostCenterManagersAndAccounts"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver
    Public WithEvents ControlCostCenterManagersAndAccounts1 As Ixtelix.Obolus.Api.UI.ControlCostCenterManagersAndAccounts
End Class
