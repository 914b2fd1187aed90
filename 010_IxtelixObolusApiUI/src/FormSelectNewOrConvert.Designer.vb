Imports Ixtelix
Imports Ixtelix.Obolus.Api

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelectNewOrConvert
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSelectNewOrConvert))
        Me.lblDesignName = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.rbNew = New System.Windows.Forms.RadioButton()
        Me.rbTougether = New System.Windows.Forms.RadioButton()
        Me.txtDesignName = New System.Windows.Forms.TextBox()
        Dim lblQuestion As System.Windows.Forms.Label = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblQuestion
        '
        resources.ApplyResources(lblQuestion, "lblQuestion")
        lblQuestion.Name = "lblQuestion"
        '
        'lblDesignName
        '
        resources.ApplyResources(Me.lblDesignName, "lblDesignName")
        Me.lblDesignName.Name = "lblDesignName"
        '
        'cmdOk
        '
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'rbNew
        '
        resources.ApplyResources(Me.rbNew, "rbNew")
        Me.rbNew.Checked = True
        Me.rbNew.Name = "rbNew"
        Me.rbNew.TabStop = True
        Me.rbNew.UseVisualStyleBackColor = True
        '
        'rbTougether
        '
        resources.ApplyResources(Me.rbTougether, "rbTougether")
        Me.rbTougether.Name = "rbTougether"
        Me.rbTougether.UseVisualStyleBackColor = True
        '
        'txtDesignName
        '
        resources.ApplyResources(Me.txtDesignName, "txtDesignName")
        Me.txtDesignName.Name = "txtDesignName"
        '
        'FormSelectNewOrConvert
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(lblQuestion)
        Me.Controls.Add(Me.rbNew)
        Me.Controls.Add(Me.lblDesignName)
        Me.Controls.Add(Me.txtDesignName)
        Me.Controls.Add(Me.rbTougether)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSelectNewOrConvert"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents txtDesignName As System.Windows.Forms.TextBox
    Private WithEvents cmdOk As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents rbNew As System.Windows.Forms.RadioButton
    Private WithEvents rbTougether As System.Windows.Forms.RadioButton
    Private WithEvents lblDesignName As System.Windows.Forms.Label
End Class
