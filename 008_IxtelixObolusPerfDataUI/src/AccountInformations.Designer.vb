<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountInformations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountInformations))
        Me.AccountDetails1 = New Ixtelix.Obolus.PerfData.UI.AccountDetails()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tbAccountDetails = New System.Windows.Forms.TabPage()
        Me.tbPerfData = New System.Windows.Forms.TabPage()
        Me.PerformanceData1 = New Ixtelix.Obolus.PerfData.UI.PerformanceData()
        Me.cmdClose = New Ixtelix.Utilities.ExtendedButton()
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver()
        Me.TabControl1.SuspendLayout()
        Me.tbAccountDetails.SuspendLayout()
        Me.tbPerfData.SuspendLayout()
        Me.SuspendLayout()
        '
        'AccountDetails1
        '
        Me.AccountDetails1.Cursor = System.Windows.Forms.Cursors.Default
        Me.AccountDetails1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountDetails1.Location = New System.Drawing.Point(3, 3)
        Me.AccountDetails1.Name = "AccountDetails1"
        Me.AccountDetails1.Size = New System.Drawing.Size(779, 599)
        Me.AccountDetails1.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tbAccountDetails)
        Me.TabControl1.Controls.Add(Me.tbPerfData)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(793, 631)
        Me.TabControl1.TabIndex = 0
        '
        'tbAccountDetails
        '
        Me.tbAccountDetails.Controls.Add(Me.AccountDetails1)
        Me.tbAccountDetails.Location = New System.Drawing.Point(4, 22)
        Me.tbAccountDetails.Name = "tbAccountDetails"
        Me.tbAccountDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tbAccountDetails.Size = New System.Drawing.Size(785, 605)
        Me.tbAccountDetails.TabIndex = 0
        Me.tbAccountDetails.Text = "Kontodetails"
        Me.tbAccountDetails.UseVisualStyleBackColor = True
        '
        'tbPerfData
        '
        Me.tbPerfData.Controls.Add(Me.PerformanceData1)
        Me.tbPerfData.Location = New System.Drawing.Point(4, 22)
        Me.tbPerfData.Name = "tbPerfData"
        Me.tbPerfData.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPerfData.Size = New System.Drawing.Size(785, 605)
        Me.tbPerfData.TabIndex = 1
        Me.tbPerfData.Text = "Leistungsdaten"
        Me.tbPerfData.UseVisualStyleBackColor = True
        '
        'PerformanceData1
        '
        Me.PerformanceData1.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.PerformanceData1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PerformanceData1.Location = New System.Drawing.Point(3, 3)
        Me.PerformanceData1.Name = "PerformanceData1"
        Me.PerformanceData1.Size = New System.Drawing.Size(779, 599)
        Me.PerformanceData1.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(717, 649)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.NotDisable = True
        Me.cmdClose.Size = New System.Drawing.Size(78, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Schliessen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'AccountInformations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(817, 684)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(833, 722)
        Me.Name = "AccountInformations"
        Me.Text = "Kontoinformationen"
        Me.TabControl1.ResumeLayout(False)
        Me.tbAccountDetails.ResumeLayout(False)
        Me.tbPerfData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Private WithEvents tbAccountDetails As System.Windows.Forms.TabPage
    Private WithEvents tbPerfData As System.Windows.Forms.TabPage
    Friend WithEvents PerformanceData1 As Ixtelix.Obolus.PerfData.UI.PerformanceData
    Private WithEvents AccountDetails1 As Ixtelix.Obolus.PerfData.UI.AccountDetails
    Private WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver

    Private WithEvents cmdClose As Ixtelix.Utilities.ExtendedButton

End Class
