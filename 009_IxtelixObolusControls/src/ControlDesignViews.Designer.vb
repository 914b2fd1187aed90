Imports System.Drawing
Imports System.ComponentModel
Imports Ixtelix.Core
Imports Ixtelix.Utilities
Imports Ixtelix.Obolus.Api

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ControlDesignViews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Required by the Visual Studio Designer
    ''' </summary>
    ''' <remarks></remarks>
    Private components As IContainer

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <remarks></remarks>
    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    ''' <remarks></remarks>
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container
        Me.cboDesignViews = New System.Windows.Forms.ComboBox
        Me.DesignViewsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpDesignViews = New System.Windows.Forms.GroupBox()
        CType(Me.DesignViewsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDesignViews.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboDesignViews
        '
        Me.cboDesignViews.DataSource = Me.DesignViewsBindingSource
        Me.cboDesignViews.DisplayMember = "CboDisplayMember"
        Me.cboDesignViews.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboDesignViews.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDesignViews.FormattingEnabled = True
        Me.cboDesignViews.Location = New System.Drawing.Point(3, 16)
        Me.cboDesignViews.Name = "cboDesignViews"
        Me.cboDesignViews.Size = New System.Drawing.Size(238, 21)
        Me.cboDesignViews.TabIndex = 0
        Me.cboDesignViews.ValueMember = "CboValueMember"
        '
        'DesignViewsBindingSource
        '
        Me.DesignViewsBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.DesignViews)
        '
        'grpDesignViews
        '
        Me.grpDesignViews.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpDesignViews.Controls.Add(Me.cboDesignViews)
        Me.grpDesignViews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDesignViews.Location = New System.Drawing.Point(3, 3)
        Me.grpDesignViews.Name = "grpDesignViews"
        Me.grpDesignViews.Size = New System.Drawing.Size(244, 44)
        Me.grpDesignViews.TabIndex = 1
        Me.grpDesignViews.TabStop = False
        Me.grpDesignViews.Text = "Select Design View"
        '
        'ControlDesignViews
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpDesignViews)
        Me.MinimumSize = New System.Drawing.Size(150, 0)
        Me.Name = "ControlDesignViews"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(250, 50)
        CType(Me.DesignViewsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDesignViews.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Holds the ComboBox that lists the DesignViews.
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents cboDesignViews As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Holds the GroupBox used as base to show the ComboBox with DesignViews.
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents grpDesignViews As System.Windows.Forms.GroupBox
    Private WithEvents DesignViewsBindingSource As BindingSource
End Class
