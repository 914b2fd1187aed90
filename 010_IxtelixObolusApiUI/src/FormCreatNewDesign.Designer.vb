<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCreatNewDesign
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtDesignation = New System.Windows.Forms.TextBox()
        Me.cmsSave = New System.Windows.Forms.Button()
        Me.lblDesignation = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboBerechnung = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtUmlagezeile = New System.Windows.Forms.TextBox()
        Me.nudKonto = New System.Windows.Forms.NumericUpDown()
        CType(Me.nudKonto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDesignation
        '
        Me.txtDesignation.Location = New System.Drawing.Point(12, 25)
        Me.txtDesignation.Name = "txtDesignation"
        Me.txtDesignation.Size = New System.Drawing.Size(194, 20)
        Me.txtDesignation.TabIndex = 1
        '
        'cmsSave
        '
        Me.cmsSave.Location = New System.Drawing.Point(12, 161)
        Me.cmsSave.Name = "cmsSave"
        Me.cmsSave.Size = New System.Drawing.Size(75, 23)
        Me.cmsSave.TabIndex = 9
        Me.cmsSave.Text = "Speichern"
        Me.cmsSave.UseVisualStyleBackColor = True
        '
        'lblDesignation
        '
        Me.lblDesignation.AutoSize = True
        Me.lblDesignation.Location = New System.Drawing.Point(12, 9)
        Me.lblDesignation.Name = "lblDesignation"
        Me.lblDesignation.Size = New System.Drawing.Size(69, 13)
        Me.lblDesignation.TabIndex = 0
        Me.lblDesignation.Text = "Bezeichnung"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(132, 161)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Abbrechen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "BAB Berechnungsbasis"
        '
        'cboBerechnung
        '
        Me.cboBerechnung.FormattingEnabled = True
        Me.cboBerechnung.Location = New System.Drawing.Point(132, 55)
        Me.cboBerechnung.Name = "cboBerechnung"
        Me.cboBerechnung.Size = New System.Drawing.Size(76, 21)
        Me.cboBerechnung.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Vorgaben"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Anzahl umlagezeile"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 125)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Kontogruppentiefe"
        '
        'txtUmlagezeile
        '
        Me.txtUmlagezeile.Location = New System.Drawing.Point(132, 97)
        Me.txtUmlagezeile.Name = "txtUmlagezeile"
        Me.txtUmlagezeile.Size = New System.Drawing.Size(76, 20)
        Me.txtUmlagezeile.TabIndex = 6
        '
        'nudKonto
        '
        Me.nudKonto.Location = New System.Drawing.Point(132, 123)
        Me.nudKonto.Name = "nudKonto"
        Me.nudKonto.Size = New System.Drawing.Size(74, 20)
        Me.nudKonto.TabIndex = 8
        '
        'FormCreatNewDesign
        '
        Me.AcceptButton = Me.cmsSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(220, 196)
        Me.Controls.Add(Me.nudKonto)
        Me.Controls.Add(Me.txtUmlagezeile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboBerechnung)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblDesignation)
        Me.Controls.Add(Me.cmsSave)
        Me.Controls.Add(Me.txtDesignation)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCreatNewDesign"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Neues Budgetdesign erstellen"
        CType(Me.nudKonto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDesignation As System.Windows.Forms.TextBox
    Friend WithEvents cmsSave As System.Windows.Forms.Button
    Friend WithEvents lblDesignation As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboBerechnung As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtUmlagezeile As System.Windows.Forms.TextBox
    Friend WithEvents nudKonto As System.Windows.Forms.NumericUpDown
End Class
