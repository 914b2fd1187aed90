<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlError
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ErrorGroupBox = New System.Windows.Forms.GroupBox
        Me.txtError = New System.Windows.Forms.TextBox
        Me.ErrorGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorGroupBox
        '
        Me.ErrorGroupBox.Controls.Add(Me.txtError)
        Me.ErrorGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ErrorGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.ErrorGroupBox.Name = "ErrorGroupBox"
        Me.ErrorGroupBox.Size = New System.Drawing.Size(256, 400)
        Me.ErrorGroupBox.TabIndex = 0
        Me.ErrorGroupBox.TabStop = False
        Me.ErrorGroupBox.Text = "Error"
        '
        'txtError
        '
        Me.txtError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtError.Location = New System.Drawing.Point(3, 16)
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(250, 381)
        Me.txtError.TabIndex = 0
        '
        'ControlError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.ErrorGroupBox)
        Me.MinimumSize = New System.Drawing.Size(150, 400)
        Me.Name = "ControlError"
        Me.Size = New System.Drawing.Size(256, 400)
        Me.ErrorGroupBox.ResumeLayout(False)
        Me.ErrorGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ErrorGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents txtError As System.Windows.Forms.TextBox

End Class
