<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlBookingsButtons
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkFibuBookings = New System.Windows.Forms.CheckBox()
        Me.chkAbgrenzengen = New System.Windows.Forms.CheckBox()
        Me.chkImportBookings = New System.Windows.Forms.CheckBox()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdSaveFilter = New System.Windows.Forms.Button()
        Me.cmdLoadFilter = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdJournalize = New System.Windows.Forms.Button()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdHistory = New System.Windows.Forms.Button()
        Me.cmdAllDistributed = New System.Windows.Forms.Button()
        Me.cmdFibu = New System.Windows.Forms.Button()
        Me.CtrlFilter1 = New Ixtelix.Obolus.Api.UI.CtrlBookingsFilter()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.CtrlFilter1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CtrlFilter1, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.chkFibuBookings)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkAbgrenzengen)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkImportBookings)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSearch)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdDelete)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSaveFilter)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdLoadFilter)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'chkFibuBookings
        '
        Me.chkFibuBookings.AutoSize = True
        Me.chkFibuBookings.Checked = True
        Me.chkFibuBookings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFibuBookings.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkFibuBookings.Name = "chkFibuBookings"
        Me.chkFibuBookings.TabIndex = 0
        Me.chkFibuBookings.Text = "Fibu"
        Me.chkFibuBookings.UseVisualStyleBackColor = True
        '
        'chkAbgrenzengen
        '
        Me.chkAbgrenzengen.AutoSize = True
        Me.chkAbgrenzengen.Checked = True
        Me.chkAbgrenzengen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAbgrenzengen.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkAbgrenzengen.Name = "chkAbgrenzengen"
        Me.chkAbgrenzengen.TabIndex = 1
        Me.chkAbgrenzengen.Text = "Abgrenzungen"
        Me.chkAbgrenzengen.UseVisualStyleBackColor = True
        '
        'chkImportBookings
        '
        Me.chkImportBookings.AutoSize = True
        Me.chkImportBookings.Checked = True
        Me.chkImportBookings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImportBookings.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkImportBookings.Name = "chkImportBookings"
        Me.chkImportBookings.TabIndex = 2
        Me.chkImportBookings.Text = "Import"
        Me.chkImportBookings.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.AutoSize = True
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.TabIndex = 3
        Me.cmdSearch.Text = "Suchen"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.AutoSize = True
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.TabIndex = 4
        Me.cmdDelete.Text = "Löschen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdSaveFilter
        '
        Me.cmdSaveFilter.AutoSize = True
        Me.cmdSaveFilter.Name = "cmdSaveFilter"
        Me.cmdSaveFilter.TabIndex = 5
        Me.cmdSaveFilter.Text = "Filter exportieren"
        Me.cmdSaveFilter.UseVisualStyleBackColor = True
        '
        'cmdLoadFilter
        '
        Me.cmdLoadFilter.AutoSize = True
        Me.cmdLoadFilter.Name = "cmdLoadFilter"
        Me.cmdLoadFilter.TabIndex = 6
        Me.cmdLoadFilter.Text = "Filter importieren"
        Me.cmdLoadFilter.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdJournalize)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdImport)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdHistory)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdAllDistributed)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdFibu)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.TabIndex = 1
        '
        'cmdJournalize
        '
        Me.cmdJournalize.AutoSize = True
        Me.cmdJournalize.Name = "cmdJournalize"
        Me.cmdJournalize.TabIndex = 0
        Me.cmdJournalize.Text = "Journal"
        Me.cmdJournalize.UseVisualStyleBackColor = True
        '
        'cmdImport
        '
        Me.cmdImport.AutoSize = True
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.TabIndex = 1
        Me.cmdImport.Text = "Import"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdHistory
        '
        Me.cmdHistory.AutoSize = True
        Me.cmdHistory.Name = "cmdHistory"
        Me.cmdHistory.TabIndex = 2
        Me.cmdHistory.Text = "Historie"
        Me.cmdHistory.UseVisualStyleBackColor = True
        '
        'cmdAllDistributed
        '
        Me.cmdAllDistributed.AutoSize = True
        Me.cmdAllDistributed.Name = "cmdAllDistributed"
        Me.cmdAllDistributed.TabIndex = 3
        Me.cmdAllDistributed.Text = "Alle verteilen"
        Me.cmdAllDistributed.UseVisualStyleBackColor = True
        '
        'cmdFibu
        '
        Me.cmdFibu.AutoSize = True
        Me.cmdFibu.Name = "cmdFibu"
        Me.cmdFibu.TabIndex = 4
        Me.cmdFibu.Text = "Fibu"
        Me.cmdFibu.UseVisualStyleBackColor = True
        '
        'CtrlFilter1
        '
        Me.CtrlFilter1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlFilter1.Name = "CtrlFilter1"
        Me.CtrlFilter1.TabIndex = 2
        Me.CtrlFilter1.Visible = False
        '
        'CtrlBookingsButtons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CtrlBookingsButtons"
        Me.Size = New System.Drawing.Size(663, 76)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        CType(Me.CtrlFilter1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents chkFibuBookings As System.Windows.Forms.CheckBox
    Public WithEvents chkAbgrenzengen As System.Windows.Forms.CheckBox
    Public WithEvents chkImportBookings As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdSaveFilter As System.Windows.Forms.Button
    Friend WithEvents cmdLoadFilter As System.Windows.Forms.Button
    Friend WithEvents cmdJournalize As System.Windows.Forms.Button
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdHistory As System.Windows.Forms.Button
    Friend WithEvents cmdAllDistributed As System.Windows.Forms.Button
    Friend WithEvents cmdFibu As System.Windows.Forms.Button
    Public WithEvents CtrlFilter1 As Ixtelix.Obolus.Api.UI.CtrlBookingsFilter

End Class
