<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTreeSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTreeSearch))
        Me.ControlTreeSearch1 = New Ixtelix.Obolus.Api.UI.ControlTreeSearch()
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver()
        Me.SuspendLayout()
        '
        'ControlTreeSearch1
        '
        Me.ControlTreeSearch1.Location = New System.Drawing.Point(3, 12)
        Me.ControlTreeSearch1.Name = "ControlTreeSearch1"
        Me.ControlTreeSearch1.ResultNodes = CType(resources.GetObject("ControlTreeSearch1.ResultNodes"), System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
        Me.ControlTreeSearch1.SelectedIndex = 0
        Me.ControlTreeSearch1.Size = New System.Drawing.Size(273, 135)
        Me.ControlTreeSearch1.TabIndex = 0
        Me.ControlTreeSearch1.TreeView = Nothing
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'FormTreeSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(271, 138)
        Me.Controls.Add(Me.ControlTreeSearch1)
        Me.Name = "FormTreeSearch"
        Me.Text = "FormTreeSearch"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ControlTreeSearch1 As ControlTreeSearch
    Friend WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver
End Class
