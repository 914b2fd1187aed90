Imports Ixtelix.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ControlDesignNodes
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cboDesignNodes = New System.Windows.Forms.ComboBox()
        Me.DesignNodesBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpDesignNodes = New System.Windows.Forms.GroupBox()
        CType(Me.DesignNodesBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDesignNodes.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboDesignNodes
        '
        Me.cboDesignNodes.DataSource = Me.DesignNodesBindingSource
        Me.cboDesignNodes.DisplayMember = "Name"
        Me.cboDesignNodes.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboDesignNodes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDesignNodes.FormattingEnabled = True
        Me.cboDesignNodes.Location = New System.Drawing.Point(3, 16)
        Me.cboDesignNodes.MaxDropDownItems = 30
        Me.cboDesignNodes.Name = "cboDesignNodes"
        Me.cboDesignNodes.Size = New System.Drawing.Size(238, 21)
        Me.cboDesignNodes.TabIndex = 1
        Me.cboDesignNodes.ValueMember = "Id"
        '
        'DesignNodesBindingSource
        '
        Me.DesignNodesBindingSource.DataSource = GetType(Api.DesignNodes)
        '
        'grpDesignNodes
        '
        Me.grpDesignNodes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpDesignNodes.Controls.Add(Me.cboDesignNodes)
        Me.grpDesignNodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDesignNodes.Location = New System.Drawing.Point(3, 3)
        Me.grpDesignNodes.Name = "grpDesignNodes"
        Me.grpDesignNodes.Size = New System.Drawing.Size(244, 44)
        Me.grpDesignNodes.TabIndex = 2
        Me.grpDesignNodes.TabStop = False
        Me.grpDesignNodes.Text = "Select Account"
        '
        'ControlDesignNodes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpDesignNodes)
        Me.MinimumSize = New System.Drawing.Size(150, 0)
        Me.Name = "ControlDesignNodes"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(250, 50)
        CType(Me.DesignNodesBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDesignNodes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents cboDesignNodes As System.Windows.Forms.ComboBox
    Private WithEvents grpDesignNodes As System.Windows.Forms.GroupBox
    Private WithEvents DesignNodesBindingSource As System.Windows.Forms.BindingSource

End Class
