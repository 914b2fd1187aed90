<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlBabs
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
        Me.grpBabs = New System.Windows.Forms.GroupBox()
        Me.cboBabs = New System.Windows.Forms.ComboBox()
        Me.BabsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpBabs.SuspendLayout()
        CType(Me.BabsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpBabs
        '
        Me.grpBabs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpBabs.Controls.Add(Me.cboBabs)
        Me.grpBabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBabs.Location = New System.Drawing.Point(3, 3)
        Me.grpBabs.Name = "grpBabs"
        Me.grpBabs.Size = New System.Drawing.Size(244, 44)
        Me.grpBabs.TabIndex = 2
        Me.grpBabs.TabStop = False
        Me.grpBabs.Text = "Select BAB"
        '
        'cboBabs
        '
        Me.cboBabs.DataSource = Me.BabsBindingSource
        Me.cboBabs.DisplayMember = "CboDisplayMember"
        Me.cboBabs.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboBabs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBabs.FormattingEnabled = True
        Me.cboBabs.Location = New System.Drawing.Point(3, 16)
        Me.cboBabs.MaxDropDownItems = 20
        Me.cboBabs.Name = "cboBabs"
        Me.cboBabs.Size = New System.Drawing.Size(238, 21)
        Me.cboBabs.TabIndex = 0
        Me.cboBabs.ValueMember = "CboValueMember"
        '
        'BabsBindingSource
        '
        Me.BabsBindingSource.DataSource = GetType(Api.Babs)
        '
        'ControlBabs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpBabs)
        Me.MinimumSize = New System.Drawing.Size(150, 0)
        Me.Name = "ControlBabs"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(250, 50)
        Me.grpBabs.ResumeLayout(False)
        CType(Me.BabsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents grpBabs As System.Windows.Forms.GroupBox
    Private WithEvents cboBabs As System.Windows.Forms.ComboBox
    Private WithEvents BabsBindingSource As System.Windows.Forms.BindingSource
End Class
