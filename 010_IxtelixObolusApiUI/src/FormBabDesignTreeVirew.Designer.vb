<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBabDesignTreeVirew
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
        Me.ControlBabDesignTreeView1 = New Ixtelix.Obolus.Api.UI.ControlBabDesignTreeView()
        Me.SuspendLayout()
        '
        'ControlBabDesignTreeView1
        '
        Me.ControlBabDesignTreeView1.App = Nothing
        Me.ControlBabDesignTreeView1.CurrentDesing = Nothing
        Me.ControlBabDesignTreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlBabDesignTreeView1.Location = New System.Drawing.Point(0, 0)
        Me.ControlBabDesignTreeView1.Name = "ControlBabDesignTreeView1"
        Me.ControlBabDesignTreeView1.Size = New System.Drawing.Size(749, 791)
        Me.ControlBabDesignTreeView1.TabIndex = 0
        '
        'FormBabDesignTreeVirew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(749, 791)
        Me.Controls.Add(Me.ControlBabDesignTreeView1)
        Me.Name = "FormBabDesignTreeVirew"
        Me.Text = "FormBabDesignTreeVirew"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ControlBabDesignTreeView1 As Ixtelix.Obolus.Api.UI.ControlBabDesignTreeView
End Class
