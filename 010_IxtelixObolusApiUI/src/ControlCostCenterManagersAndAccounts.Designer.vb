<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlCostCenterManagersAndAccounts
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblManager = New System.Windows.Forms.Label()
        Me.cboManager = New System.Windows.Forms.ComboBox()
        Me.lstAccounts = New System.Windows.Forms.CheckedListBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblManager, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboManager, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lstAccounts, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdSave, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(480, 360)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblManager
        '
        Me.lblManager.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblManager.AutoSize = True
        Me.lblManager.Name = "lblManager"
        Me.lblManager.TabIndex = 0
        Me.lblManager.Text = "KST-Leiter"
        '
        'cboManager
        '
        Me.cboManager.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboManager.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboManager.Name = "cboManager"
        Me.cboManager.TabIndex = 1
        '
        'lstAccounts
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lstAccounts, 2)
        Me.lstAccounts.CheckOnClick = True
        Me.lstAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAccounts.IntegralHeight = False
        Me.lstAccounts.Name = "lstAccounts"
        Me.lstAccounts.TabIndex = 2
        '
        'cmdSave
        '
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 3
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'ControlCostCenterManagersAndAccounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlCostCenterManagersAndAccounts"
        Me.Size = New System.Drawing.Size(480, 360)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblManager As System.Windows.Forms.Label
    Friend WithEvents cboManager As System.Windows.Forms.ComboBox
    Friend WithEvents lstAccounts As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button

End Class
