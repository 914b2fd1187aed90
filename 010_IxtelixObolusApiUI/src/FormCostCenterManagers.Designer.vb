Imports Ixtelix.TextTranslation.Component

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCostCenterManagers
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
        Me.ControlCostCenterManagers1 = New Ixtelix.Obolus.Api.UI.ControlCostCenterManagers()
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TxtLabelProvider1 = New Ixtelix.TextTranslation.Component.TxtLabelProvider()
        CType(Me.ControlCostCenterManagers1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ControlCostCenterManagers1
        '
        Me.ControlCostCenterManagers1.DataSource = GetType(CostCenterManagers)
        Me.ControlCostCenterManagers1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlCostCenterManagers1.Location = New System.Drawing.Point(0, 0)
        Me.ControlCostCenterManagers1.Name = "ControlCostCenterManagers1"
        Me.ControlCostCenterManagers1.Size = New System.Drawing.Size(650, 409)
        Me.ControlCostCenterManagers1.TabIndex = 0
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(569, 382)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Schliessen"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.Button1, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 6))
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TxtLabelProvider1
        '
        Me.TxtLabelProvider1.ProductNumber = 21
        '
        'FormCostCenterManagers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(650, 409)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ControlCostCenterManagers1)
        Me.Name = "FormCostCenterManagers"
        Me.Text = "Kostenstellenleiter verwalten"
        Me.TxtLabelProvider1.SetTxtLabel1(Me, New Ixtelix.TextTranslation.Component.TxtLabelKey(47, 14))
        CType(Me.ControlCostCenterManagers1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents ControlCostCenterManagers1 As Ixtelix.Obolus.Api.UI.ControlCostCenterManagers
    Friend WithEvents TxtLabelProvider1 As Ixtelix.TextTranslation.Component.TxtLabelProvider
End Class
