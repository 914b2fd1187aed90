<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlBookings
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
        Me.components = New System.ComponentModel.Container()
        Me.BookingsDistributedBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CtrlGridBookings1 = New Ixtelix.Obolus.Api.UI.CtrlBookingsGrid()
        Me.BookingsNotDistributedBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.CtrlGridBookings2 = New Ixtelix.Obolus.Api.UI.CtrlBookingsGrid()
        Me.CtrlBookingsButtonsTable1 = New Ixtelix.Obolus.Api.UI.CtrlBookingsButtons()
        Me.BookingsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.BookingsDistributedBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.CtrlGridBookings1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookingsNotDistributedBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CtrlGridBookings2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookingsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.CtrlBookingsButtonsTable1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(669, 628)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 85)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CtrlGridBookings1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CtrlGridBookings2)
        Me.SplitContainer1.Size = New System.Drawing.Size(663, 540)
        Me.SplitContainer1.SplitterDistance = 296
        Me.SplitContainer1.TabIndex = 1
        '
        'CtrlGridBookings1
        '
        Me.CtrlGridBookings1.DataSource = Me.BookingsNotDistributedBindingSource
        Me.CtrlGridBookings1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlGridBookings1.IsSelected = False
        Me.CtrlGridBookings1.Location = New System.Drawing.Point(0, 0)
        Me.CtrlGridBookings1.Name = "CtrlGridBookings1"
        Me.CtrlGridBookings1.Size = New System.Drawing.Size(661, 294)
        Me.CtrlGridBookings1.TabIndex = 5
        Me.CtrlGridBookings1.Title = "Unverteilte Buchungen"
        '
        'BookingsNotDistributedBindingSource
        '
        Me.BookingsNotDistributedBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.Bookings)
        '
        'CtrlGridBookings2
        '
        Me.CtrlGridBookings2.DataSource = Me.BookingsDistributedBindingSource
        Me.CtrlGridBookings2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlGridBookings2.IsSelected = False
        Me.CtrlGridBookings2.Location = New System.Drawing.Point(0, 0)
        Me.CtrlGridBookings2.Name = "CtrlGridBookings2"
        Me.CtrlGridBookings2.Size = New System.Drawing.Size(661, 238)
        Me.CtrlGridBookings2.TabIndex = 0
        Me.CtrlGridBookings2.Title = "Verteilte Buchungen"
        '
        'CtrlBookingsButtonsTable1
        '
        Me.CtrlBookingsButtonsTable1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrlBookingsButtonsTable1.App = Nothing
        Me.CtrlBookingsButtonsTable1.AutoSize = True
        Me.CtrlBookingsButtonsTable1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CtrlBookingsButtonsTable1.FormParent = Nothing
        Me.CtrlBookingsButtonsTable1.Location = New System.Drawing.Point(3, 3)
        Me.CtrlBookingsButtonsTable1.Name = "CtrlBookingsButtonsTable1"
        Me.CtrlBookingsButtonsTable1.Size = New System.Drawing.Size(663, 76)
        Me.CtrlBookingsButtonsTable1.TabIndex = 0
        '
        'BookingsBindingSource
        '
        Me.BookingsBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.Bookings)
        '
        'CtrlBookings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Name = "CtrlBookings"
        Me.Size = New System.Drawing.Size(669, 628)
        CType(Me.BookingsDistributedBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.CtrlGridBookings1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookingsNotDistributedBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CtrlGridBookings2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookingsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents BookingsBindingSource As BindingSource
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Public WithEvents CtrlBookingsButtonsTable1 As CtrlBookingsButtons
    Private WithEvents CtrlGridBookings1 As CtrlBookingsGrid
    Private WithEvents SplitContainer1 As SplitContainer
    Private WithEvents CtrlGridBookings2 As CtrlBookingsGrid
    Public WithEvents BookingsDistributedBindingSource As BindingSource
    Public WithEvents BookingsNotDistributedBindingSource As BindingSource
End Class
