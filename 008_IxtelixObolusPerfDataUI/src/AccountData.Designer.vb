<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AccountData
    Inherits Utilities.ExtendedUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cboMethod = New System.Windows.Forms.ComboBox()
        Me.cboKstKtr = New System.Windows.Forms.ComboBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblAccountNumber = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.rbKstKtr = New System.Windows.Forms.RadioButton()
        Me.lblDBGrade = New System.Windows.Forms.Label()
        Me.nudDBGrade = New System.Windows.Forms.NumericUpDown()
        Me.rbMethod = New System.Windows.Forms.RadioButton()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblAdditionalText = New System.Windows.Forms.Label()
        Me.txtAdditionalText = New System.Windows.Forms.TextBox()
        Me.lblAccountType = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.lblAccountSubType = New System.Windows.Forms.Label()
        Me.cboSubType = New System.Windows.Forms.ComboBox()
        Me.lblKSTLeiter = New System.Windows.Forms.Label()
        Me.cboCostCenterLeader = New System.Windows.Forms.ComboBox()
        Me.lblAlternative = New System.Windows.Forms.Label()
        Me.cmdNew = New Utilities.ExtendedButton()
        Me.cmdEditOrSave = New Utilities.ExtendedButton()
        Me.cmdDelete = New Utilities.ExtendedButton()
        Me.cmdCancel = New Utilities.ExtendedButton()
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Dim TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
        Dim TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        TableLayoutPanel1.SuspendLayout()
        TableLayoutPanel3.SuspendLayout()
        CType(Me.nudDBGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.ColumnCount = 3
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Controls.Add(Me.cboMethod, 1, 10)
        TableLayoutPanel1.Controls.Add(Me.cboKstKtr, 2, 10)
        TableLayoutPanel1.Controls.Add(Me.lblTitle, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.lblAccountNumber, 0, 2)
        TableLayoutPanel1.Controls.Add(Me.txtID, 1, 2)
        TableLayoutPanel1.Controls.Add(Me.rbKstKtr, 2, 9)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel3, 2, 5)
        TableLayoutPanel1.Controls.Add(Me.rbMethod, 1, 9)
        TableLayoutPanel1.Controls.Add(Me.lblName, 0, 3)
        TableLayoutPanel1.Controls.Add(Me.txtName, 1, 3)
        TableLayoutPanel1.Controls.Add(Me.lblAdditionalText, 0, 4)
        TableLayoutPanel1.Controls.Add(Me.txtAdditionalText, 1, 4)
        TableLayoutPanel1.Controls.Add(Me.lblAccountType, 0, 5)
        TableLayoutPanel1.Controls.Add(Me.cboType, 1, 5)
        TableLayoutPanel1.Controls.Add(Me.lblAccountSubType, 0, 6)
        TableLayoutPanel1.Controls.Add(Me.cboSubType, 1, 6)
        TableLayoutPanel1.Controls.Add(Me.lblKSTLeiter, 0, 8)
        TableLayoutPanel1.Controls.Add(Me.cboCostCenterLeader, 1, 8)
        TableLayoutPanel1.Controls.Add(Me.lblAlternative, 0, 9)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel2, 0, 12)
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 13
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(364, 372)
        TableLayoutPanel1.TabIndex = 0
        '
        'cboMethod
        '
        Me.cboMethod.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropDownWidth = 300
        Me.cboMethod.Enabled = False
        Me.cboMethod.FormattingEnabled = True
        Me.cboMethod.Location = New System.Drawing.Point(101, 309)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(127, 21)
        Me.cboMethod.TabIndex = 17
        '
        'cboKstKtr
        '
        Me.cboKstKtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboKstKtr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKstKtr.Enabled = False
        Me.cboKstKtr.FormattingEnabled = True
        Me.cboKstKtr.Location = New System.Drawing.Point(234, 309)
        Me.cboKstKtr.Name = "cboKstKtr"
        Me.cboKstKtr.Size = New System.Drawing.Size(127, 21)
        Me.cboKstKtr.TabIndex = 18
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.AutoSize = True
        TableLayoutPanel1.SetColumnSpan(Me.lblTitle, 3)
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(3, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(358, 17)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Details"
        '
        'lblAccountNumber
        '
        Me.lblAccountNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAccountNumber.AutoSize = True
        Me.lblAccountNumber.Location = New System.Drawing.Point(3, 44)
        Me.lblAccountNumber.Name = "lblAccountNumber"
        Me.lblAccountNumber.Size = New System.Drawing.Size(92, 13)
        Me.lblAccountNumber.TabIndex = 1
        Me.lblAccountNumber.Text = "Kostenart"
        '
        'txtID
        '
        Me.txtID.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtID.Enabled = False
        Me.txtID.Location = New System.Drawing.Point(101, 40)
        Me.txtID.MaxLength = 20
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(127, 20)
        Me.txtID.TabIndex = 2
        '
        'rbKstKtr
        '
        Me.rbKstKtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbKstKtr.AutoSize = True
        Me.rbKstKtr.Enabled = False
        Me.rbKstKtr.Location = New System.Drawing.Point(234, 284)
        Me.rbKstKtr.Name = "rbKstKtr"
        Me.rbKstKtr.Size = New System.Drawing.Size(127, 17)
        Me.rbKstKtr.TabIndex = 16
        Me.rbKstKtr.Text = "Kst/Ktr hinterlegen"
        Me.rbKstKtr.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        TableLayoutPanel3.ColumnCount = 2
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel3.Controls.Add(Me.lblDBGrade, 0, 0)
        TableLayoutPanel3.Controls.Add(Me.nudDBGrade, 1, 0)
        TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel3.Location = New System.Drawing.Point(231, 188)
        TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel3.Name = "TableLayoutPanel3"
        TableLayoutPanel3.RowCount = 1
        TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel3.Size = New System.Drawing.Size(133, 27)
        TableLayoutPanel3.TabIndex = 9
        '
        'lblDBGrade
        '
        Me.lblDBGrade.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDBGrade.AutoSize = True
        Me.lblDBGrade.Location = New System.Drawing.Point(3, 7)
        Me.lblDBGrade.Name = "lblDBGrade"
        Me.lblDBGrade.Size = New System.Drawing.Size(50, 13)
        Me.lblDBGrade.TabIndex = 0
        Me.lblDBGrade.Text = "DB-Stufe"
        Me.lblDBGrade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'nudDBGrade
        '
        Me.nudDBGrade.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudDBGrade.Enabled = False
        Me.nudDBGrade.Location = New System.Drawing.Point(59, 3)
        Me.nudDBGrade.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudDBGrade.Name = "nudDBGrade"
        Me.nudDBGrade.Size = New System.Drawing.Size(71, 20)
        Me.nudDBGrade.TabIndex = 1
        '
        'rbMethod
        '
        Me.rbMethod.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbMethod.AutoSize = True
        Me.rbMethod.Enabled = False
        Me.rbMethod.Location = New System.Drawing.Point(101, 284)
        Me.rbMethod.Name = "rbMethod"
        Me.rbMethod.Size = New System.Drawing.Size(127, 17)
        Me.rbMethod.TabIndex = 15
        Me.rbMethod.Text = "Methode hinterlegen"
        Me.rbMethod.UseVisualStyleBackColor = True
        '
        'lblName
        '
        Me.lblName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(3, 71)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(92, 13)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "Bezeichnung"
        '
        'txtName
        '
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.SetColumnSpan(Me.txtName, 2)
        Me.txtName.Enabled = False
        Me.txtName.Location = New System.Drawing.Point(101, 67)
        Me.txtName.MaxLength = 250
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(260, 20)
        Me.txtName.TabIndex = 4
        '
        'lblAdditionalText
        '
        Me.lblAdditionalText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdditionalText.AutoSize = True
        Me.lblAdditionalText.Location = New System.Drawing.Point(3, 97)
        Me.lblAdditionalText.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblAdditionalText.Name = "lblAdditionalText"
        Me.lblAdditionalText.Size = New System.Drawing.Size(92, 13)
        Me.lblAdditionalText.TabIndex = 5
        Me.lblAdditionalText.Text = "Zusatztext"
        '
        'txtAdditionalText
        '
        Me.txtAdditionalText.AcceptsReturn = True
        TableLayoutPanel1.SetColumnSpan(Me.txtAdditionalText, 2)
        Me.txtAdditionalText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAdditionalText.Enabled = False
        Me.txtAdditionalText.Location = New System.Drawing.Point(101, 94)
        Me.txtAdditionalText.MaxLength = 250
        Me.txtAdditionalText.Multiline = True
        Me.txtAdditionalText.Name = "txtAdditionalText"
        Me.txtAdditionalText.Size = New System.Drawing.Size(260, 91)
        Me.txtAdditionalText.TabIndex = 6
        '
        'lblAccountType
        '
        Me.lblAccountType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAccountType.AutoSize = True
        Me.lblAccountType.Location = New System.Drawing.Point(3, 195)
        Me.lblAccountType.Name = "lblAccountType"
        Me.lblAccountType.Size = New System.Drawing.Size(92, 13)
        Me.lblAccountType.TabIndex = 7
        Me.lblAccountType.Text = "Typ"
        '
        'cboType
        '
        Me.cboType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Enabled = False
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(101, 191)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(127, 21)
        Me.cboType.TabIndex = 8
        '
        'lblAccountSubType
        '
        Me.lblAccountSubType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAccountSubType.AutoSize = True
        Me.lblAccountSubType.Location = New System.Drawing.Point(3, 222)
        Me.lblAccountSubType.Name = "lblAccountSubType"
        Me.lblAccountSubType.Size = New System.Drawing.Size(92, 13)
        Me.lblAccountSubType.TabIndex = 10
        Me.lblAccountSubType.Text = "Aufwand/Ertrag"
        '
        'cboSubType
        '
        Me.cboSubType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubType.Enabled = False
        Me.cboSubType.FormattingEnabled = True
        Me.cboSubType.Location = New System.Drawing.Point(101, 218)
        Me.cboSubType.Name = "cboSubType"
        Me.cboSubType.Size = New System.Drawing.Size(127, 21)
        Me.cboSubType.TabIndex = 11
        '
        'lblKSTLeiter
        '
        Me.lblKSTLeiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKSTLeiter.AutoSize = True
        Me.lblKSTLeiter.Location = New System.Drawing.Point(3, 259)
        Me.lblKSTLeiter.Name = "lblKSTLeiter"
        Me.lblKSTLeiter.Size = New System.Drawing.Size(92, 13)
        Me.lblKSTLeiter.TabIndex = 12
        Me.lblKSTLeiter.Text = "Kostenstellenleiter"
        '
        'cboCostCenterLeader
        '
        Me.cboCostCenterLeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.SetColumnSpan(Me.cboCostCenterLeader, 2)
        Me.cboCostCenterLeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCostCenterLeader.Enabled = False
        Me.cboCostCenterLeader.FormattingEnabled = True
        Me.cboCostCenterLeader.Location = New System.Drawing.Point(101, 255)
        Me.cboCostCenterLeader.Name = "cboCostCenterLeader"
        Me.cboCostCenterLeader.Size = New System.Drawing.Size(260, 21)
        Me.cboCostCenterLeader.TabIndex = 13
        '
        'lblAlternative
        '
        Me.lblAlternative.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAlternative.AutoSize = True
        Me.lblAlternative.Location = New System.Drawing.Point(3, 286)
        Me.lblAlternative.Name = "lblAlternative"
        Me.lblAlternative.Size = New System.Drawing.Size(92, 13)
        Me.lblAlternative.TabIndex = 14
        Me.lblAlternative.Text = "Alternative/Pool"
        '
        'TableLayoutPanel2
        '
        TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel2.ColumnCount = 4
        TableLayoutPanel1.SetColumnSpan(TableLayoutPanel2, 3)
        TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        TableLayoutPanel2.Controls.Add(Me.cmdNew, 0, 0)
        TableLayoutPanel2.Controls.Add(Me.cmdEditOrSave, 1, 0)
        TableLayoutPanel2.Controls.Add(Me.cmdDelete, 2, 0)
        TableLayoutPanel2.Controls.Add(Me.cmdCancel, 3, 0)
        TableLayoutPanel2.Location = New System.Drawing.Point(32, 343)
        TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 1
        TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel2.Size = New System.Drawing.Size(332, 29)
        TableLayoutPanel2.TabIndex = 19
        '
        'cmdNew
        '
        Me.cmdNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdNew.Location = New System.Drawing.Point(3, 3)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(77, 23)
        Me.cmdNew.TabIndex = 0
        Me.cmdNew.Text = "Hinzufügen"
        Me.cmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdEditOrSave
        '
        Me.cmdEditOrSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdEditOrSave.Location = New System.Drawing.Point(86, 3)
        Me.cmdEditOrSave.Name = "cmdEditOrSave"
        Me.cmdEditOrSave.Size = New System.Drawing.Size(77, 23)
        Me.cmdEditOrSave.TabIndex = 1
        Me.cmdEditOrSave.Text = "Bearbeiten"
        Me.cmdEditOrSave.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdDelete.Location = New System.Drawing.Point(169, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(77, 23)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "Löschen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCancel.Enabled = False
        Me.cmdCancel.Location = New System.Drawing.Point(252, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(77, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Abbrechen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'AccountData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(TableLayoutPanel1)
        Me.Name = "AccountData"
        Me.Size = New System.Drawing.Size(364, 372)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        TableLayoutPanel3.ResumeLayout(False)
        TableLayoutPanel3.PerformLayout()
        CType(Me.nudDBGrade, System.ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents lblAccountNumber As Label
    Private WithEvents txtID As TextBox
    Private WithEvents lblName As Label
    Private WithEvents txtName As TextBox
    Private WithEvents lblAdditionalText As Label
    Private WithEvents lblAccountType As Label
    Private WithEvents cboType As ComboBox
    Private WithEvents lblDBGrade As Label
    Private WithEvents lblAccountSubType As Label
    Private WithEvents txtAdditionalText As TextBox
    Private WithEvents lblKSTLeiter As Label
    Private WithEvents cboCostCenterLeader As ComboBox
    Private WithEvents lblAlternative As Label
    Private WithEvents cboMethod As ComboBox
    Private WithEvents cboKstKtr As ComboBox
    Private WithEvents nudDBGrade As NumericUpDown
    Private WithEvents rbMethod As RadioButton
    Private WithEvents lblTitle As Label
    Private WithEvents cmdDelete As Utilities.ExtendedButton
    Private WithEvents cboSubType As ComboBox
    Private WithEvents cmdCancel As Utilities.ExtendedButton
    Private WithEvents rbKstKtr As RadioButton
    Friend WithEvents cmdNew As Utilities.ExtendedButton
    Friend WithEvents cmdEditOrSave As Utilities.ExtendedButton
End Class
