<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlCell
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.ControlLineBottomTwo = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineBottomOne = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineTopTwo = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineTopOne = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineRightTwo = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineRightOne = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineLeftTwo = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineLeftOne = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineBottMiddle = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineTopMiddle = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineLeftMiddle = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.ControlLineRigthMiddle = New Ixtelix.Obolus.Api.UI.ControlLine()
        Me.SuspendLayout()
        '
        'ControlLineBottomTwo
        '
        Me.ControlLineBottomTwo.BackColor = System.Drawing.Color.Black
        Me.ControlLineBottomTwo.Location = New System.Drawing.Point(0, 58)
        Me.ControlLineBottomTwo.Name = "ControlLineBottomTwo"
        Me.ControlLineBottomTwo.Size = New System.Drawing.Size(259, 2)
        Me.ControlLineBottomTwo.TabIndex = 15
        Me.ControlLineBottomTwo.Visible = False
        '
        'ControlLineBottomOne
        '
        Me.ControlLineBottomOne.BackColor = System.Drawing.Color.Black
        Me.ControlLineBottomOne.Location = New System.Drawing.Point(0, 61)
        Me.ControlLineBottomOne.Name = "ControlLineBottomOne"
        Me.ControlLineBottomOne.Size = New System.Drawing.Size(259, 2)
        Me.ControlLineBottomOne.TabIndex = 14
        Me.ControlLineBottomOne.Visible = False
        '
        'ControlLineTopTwo
        '
        Me.ControlLineTopTwo.BackColor = System.Drawing.Color.Black
        Me.ControlLineTopTwo.Location = New System.Drawing.Point(4, 3)
        Me.ControlLineTopTwo.Name = "ControlLineTopTwo"
        Me.ControlLineTopTwo.Size = New System.Drawing.Size(251, 2)
        Me.ControlLineTopTwo.TabIndex = 13
        Me.ControlLineTopTwo.Visible = False
        '
        'ControlLineTopOne
        '
        Me.ControlLineTopOne.BackColor = System.Drawing.Color.Black
        Me.ControlLineTopOne.Location = New System.Drawing.Point(0, 0)
        Me.ControlLineTopOne.Name = "ControlLineTopOne"
        Me.ControlLineTopOne.Size = New System.Drawing.Size(259, 2)
        Me.ControlLineTopOne.TabIndex = 12
        Me.ControlLineTopOne.Visible = False
        '
        'ControlLineRightTwo
        '
        Me.ControlLineRightTwo.BackColor = System.Drawing.Color.Black
        Me.ControlLineRightTwo.Location = New System.Drawing.Point(254, 4)
        Me.ControlLineRightTwo.Name = "ControlLineRightTwo"
        Me.ControlLineRightTwo.Size = New System.Drawing.Size(2, 56)
        Me.ControlLineRightTwo.TabIndex = 11
        Me.ControlLineRightTwo.Visible = False
        '
        'ControlLineRightOne
        '
        Me.ControlLineRightOne.BackColor = System.Drawing.Color.Black
        Me.ControlLineRightOne.Location = New System.Drawing.Point(257, 1)
        Me.ControlLineRightOne.Name = "ControlLineRightOne"
        Me.ControlLineRightOne.Size = New System.Drawing.Size(2, 62)
        Me.ControlLineRightOne.TabIndex = 10
        Me.ControlLineRightOne.Visible = False
        '
        'ControlLineLeftTwo
        '
        Me.ControlLineLeftTwo.BackColor = System.Drawing.Color.Black
        Me.ControlLineLeftTwo.Location = New System.Drawing.Point(3, 3)
        Me.ControlLineLeftTwo.Name = "ControlLineLeftTwo"
        Me.ControlLineLeftTwo.Size = New System.Drawing.Size(2, 56)
        Me.ControlLineLeftTwo.TabIndex = 9
        Me.ControlLineLeftTwo.Visible = False
        '
        'ControlLineLeftOne
        '
        Me.ControlLineLeftOne.BackColor = System.Drawing.Color.Black
        Me.ControlLineLeftOne.Location = New System.Drawing.Point(0, 0)
        Me.ControlLineLeftOne.Name = "ControlLineLeftOne"
        Me.ControlLineLeftOne.Size = New System.Drawing.Size(2, 62)
        Me.ControlLineLeftOne.TabIndex = 8
        Me.ControlLineLeftOne.Visible = False
        '
        'ControlLineBottMiddle
        '
        Me.ControlLineBottMiddle.BackColor = System.Drawing.Color.Black
        Me.ControlLineBottMiddle.Location = New System.Drawing.Point(0, 59)
        Me.ControlLineBottMiddle.Name = "ControlLineBottMiddle"
        Me.ControlLineBottMiddle.Size = New System.Drawing.Size(259, 2)
        Me.ControlLineBottMiddle.TabIndex = 16
        Me.ControlLineBottMiddle.Visible = False
        '
        'ControlLineTopMiddle
        '
        Me.ControlLineTopMiddle.BackColor = System.Drawing.Color.Black
        Me.ControlLineTopMiddle.Location = New System.Drawing.Point(3, 2)
        Me.ControlLineTopMiddle.Name = "ControlLineTopMiddle"
        Me.ControlLineTopMiddle.Size = New System.Drawing.Size(253, 2)
        Me.ControlLineTopMiddle.TabIndex = 17
        Me.ControlLineTopMiddle.Visible = False
        '
        'ControlLineLeftMiddle
        '
        Me.ControlLineLeftMiddle.BackColor = System.Drawing.Color.Black
        Me.ControlLineLeftMiddle.Location = New System.Drawing.Point(2, 3)
        Me.ControlLineLeftMiddle.Name = "ControlLineLeftMiddle"
        Me.ControlLineLeftMiddle.Size = New System.Drawing.Size(2, 56)
        Me.ControlLineLeftMiddle.TabIndex = 18
        Me.ControlLineLeftMiddle.Visible = False
        '
        'ControlLineRigthMiddle
        '
        Me.ControlLineRigthMiddle.BackColor = System.Drawing.Color.Black
        Me.ControlLineRigthMiddle.Location = New System.Drawing.Point(255, 3)
        Me.ControlLineRigthMiddle.Name = "ControlLineRigthMiddle"
        Me.ControlLineRigthMiddle.Size = New System.Drawing.Size(2, 56)
        Me.ControlLineRigthMiddle.TabIndex = 19
        Me.ControlLineRigthMiddle.Visible = False
        '
        'ControlCell
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlLineRigthMiddle)
        Me.Controls.Add(Me.ControlLineLeftMiddle)
        Me.Controls.Add(Me.ControlLineTopMiddle)
        Me.Controls.Add(Me.ControlLineBottMiddle)
        Me.Controls.Add(Me.ControlLineBottomTwo)
        Me.Controls.Add(Me.ControlLineBottomOne)
        Me.Controls.Add(Me.ControlLineTopTwo)
        Me.Controls.Add(Me.ControlLineTopOne)
        Me.Controls.Add(Me.ControlLineRightTwo)
        Me.Controls.Add(Me.ControlLineRightOne)
        Me.Controls.Add(Me.ControlLineLeftTwo)
        Me.Controls.Add(Me.ControlLineLeftOne)
        Me.MinimumSize = New System.Drawing.Size(259, 63)
        Me.Name = "ControlCell"
        Me.Size = New System.Drawing.Size(259, 63)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlLineBottomTwo As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineBottomOne As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineTopTwo As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineTopOne As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineRightTwo As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineRightOne As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineLeftTwo As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineLeftOne As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineBottMiddle As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineTopMiddle As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineLeftMiddle As Ixtelix.Obolus.Api.UI.ControlLine
    Friend WithEvents ControlLineRigthMiddle As Ixtelix.Obolus.Api.UI.ControlLine

End Class
