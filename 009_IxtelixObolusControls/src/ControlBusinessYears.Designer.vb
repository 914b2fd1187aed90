Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlBusinessYears
    Inherits UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grpBusinessYears = New System.Windows.Forms.GroupBox()
        Me.cboBusinessYears = New System.Windows.Forms.ComboBox()
        Me.BusinessYearsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpBusinessYears.SuspendLayout()
        CType(Me.BusinessYearsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpBusinessYears
        '
        Me.grpBusinessYears.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpBusinessYears.Controls.Add(Me.cboBusinessYears)
        Me.grpBusinessYears.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBusinessYears.Location = New System.Drawing.Point(3, 3)
        Me.grpBusinessYears.Name = "grpBusinessYears"
        Me.grpBusinessYears.Size = New System.Drawing.Size(244, 44)
        Me.grpBusinessYears.TabIndex = 1
        Me.grpBusinessYears.TabStop = False
        Me.grpBusinessYears.Text = "Select Business Year"
        '
        'cboBusinessYears
        '
        Me.cboBusinessYears.DataSource = Me.BusinessYearsBindingSource
        Me.cboBusinessYears.DisplayMember = "CboDisplayMember"
        Me.cboBusinessYears.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboBusinessYears.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessYears.FormattingEnabled = True
        Me.cboBusinessYears.Location = New System.Drawing.Point(3, 16)
        Me.cboBusinessYears.MaxDropDownItems = 20
        Me.cboBusinessYears.Name = "cboBusinessYears"
        Me.cboBusinessYears.Size = New System.Drawing.Size(238, 21)
        Me.cboBusinessYears.TabIndex = 0
        Me.cboBusinessYears.ValueMember = "CboValueMember"
        '
        'BusinessYearsBindingSource
        '
        Me.BusinessYearsBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.BusinessYears)
        '
        'ControlBusinessYears
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpBusinessYears)
        Me.MinimumSize = New System.Drawing.Size(150, 0)
        Me.Name = "ControlBusinessYears"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(250, 50)
        Me.grpBusinessYears.ResumeLayout(False)
        CType(Me.BusinessYearsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents grpBusinessYears As System.Windows.Forms.GroupBox
    Private WithEvents cboBusinessYears As System.Windows.Forms.ComboBox
    Private WithEvents BusinessYearsBindingSource As System.Windows.Forms.BindingSource
End Class
