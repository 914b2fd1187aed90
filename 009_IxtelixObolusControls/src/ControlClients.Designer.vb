<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlClients
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grpClients = New System.Windows.Forms.GroupBox()
        Me.cboClients = New System.Windows.Forms.ComboBox()
        Me.ClientsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpClients.SuspendLayout()
        CType(Me.ClientsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpClients
        '
        Me.grpClients.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpClients.Controls.Add(Me.cboClients)
        Me.grpClients.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpClients.Location = New System.Drawing.Point(3, 3)
        Me.grpClients.Name = "grpClients"
        Me.grpClients.Size = New System.Drawing.Size(244, 44)
        Me.grpClients.TabIndex = 0
        Me.grpClients.TabStop = False
        Me.grpClients.Text = "Select Client"
        '
        'cboClients
        '
        Me.cboClients.DataSource = Me.ClientsBindingSource
        Me.cboClients.DisplayMember = "CboDisplayMember"
        Me.cboClients.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboClients.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClients.FormattingEnabled = True
        Me.cboClients.Location = New System.Drawing.Point(3, 16)
        Me.cboClients.MaxDropDownItems = 20
        Me.cboClients.Name = "cboClients"
        Me.cboClients.Size = New System.Drawing.Size(238, 21)
        Me.cboClients.TabIndex = 0
        Me.cboClients.ValueMember = "CboValueMember"
        '
        'ClientsBindingSource
        '
        Me.ClientsBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.Clients)
        '
        'ControlClients
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpClients)
        Me.MinimumSize = New System.Drawing.Size(150, 0)
        Me.Name = "ControlClients"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(250, 50)
        Me.grpClients.ResumeLayout(False)
        CType(Me.ClientsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents grpClients As GroupBox
    Private WithEvents ComboBox1 As ComboBox
    Private WithEvents cboClients As ComboBox
    Private WithEvents ClientsBindingSource As BindingSource
End Class
