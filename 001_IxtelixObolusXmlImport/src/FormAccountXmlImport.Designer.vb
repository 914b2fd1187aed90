<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormAccountXmlImport
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAccountXmlImport))
        Me.ProgressBarXmlAccount = New System.Windows.Forms.ProgressBar()
        Me.lbTimeAccount = New System.Windows.Forms.Label()
        Me.BtnLogFileAccount = New System.Windows.Forms.Button()
        Me.BtnImportAccount = New System.Windows.Forms.Button()
        Me.BtnSchliessenAccount = New System.Windows.Forms.Button()
        Me.CkUpdateNames = New System.Windows.Forms.CheckBox()
        Me.TxtLogFileAccount = New System.Windows.Forms.TextBox()
        Me.lbProgressAccount = New System.Windows.Forms.Label()
        Me.CkLogFileAccount = New System.Windows.Forms.CheckBox()
        Me.CkKst = New System.Windows.Forms.CheckBox()
        Me.CkKart = New System.Windows.Forms.CheckBox()
        Me.TxtPathImportKst = New System.Windows.Forms.TextBox()
        Me.TxtPathImportKart = New System.Windows.Forms.TextBox()
        Me.BtnBrowseKst = New System.Windows.Forms.Button()
        Me.BtnBrowseKart = New System.Windows.Forms.Button()
        Me.lbStepAccount = New System.Windows.Forms.Label()
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver()
        Me.TimerXmlImportAccount = New System.Windows.Forms.Timer(Me.components)
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.ColumnCount = 3
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 73.27824!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.Controls.Add(Me.ProgressBarXmlAccount, 1, 0)
        TableLayoutPanel1.Controls.Add(Me.lbTimeAccount, 0, 6)
        TableLayoutPanel1.Controls.Add(Me.BtnLogFileAccount, 2, 4)
        TableLayoutPanel1.Controls.Add(Me.BtnImportAccount, 1, 6)
        TableLayoutPanel1.Controls.Add(Me.BtnSchliessenAccount, 2, 6)
        TableLayoutPanel1.Controls.Add(Me.CkUpdateNames, 1, 3)
        TableLayoutPanel1.Controls.Add(Me.TxtLogFileAccount, 1, 4)
        TableLayoutPanel1.Controls.Add(Me.lbProgressAccount, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.CkLogFileAccount, 0, 4)
        TableLayoutPanel1.Controls.Add(Me.CkKst, 0, 2)
        TableLayoutPanel1.Controls.Add(Me.CkKart, 0, 1)
        TableLayoutPanel1.Controls.Add(Me.TxtPathImportKst, 1, 2)
        TableLayoutPanel1.Controls.Add(Me.TxtPathImportKart, 1, 1)
        TableLayoutPanel1.Controls.Add(Me.BtnBrowseKst, 2, 2)
        TableLayoutPanel1.Controls.Add(Me.BtnBrowseKart, 2, 1)
        TableLayoutPanel1.Controls.Add(Me.lbStepAccount, 0, 5)
        TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 7
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(610, 207)
        TableLayoutPanel1.TabIndex = 0
        '
        'ProgressBarXmlAccount
        '
        Me.ProgressBarXmlAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarXmlAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBarXmlAccount.Location = New System.Drawing.Point(134, 3)
        Me.ProgressBarXmlAccount.Name = "ProgressBarXmlAccount"
        Me.ProgressBarXmlAccount.Size = New System.Drawing.Size(367, 23)
        Me.ProgressBarXmlAccount.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBarXmlAccount.TabIndex = 1
        '
        'lbTimeAccount
        '
        Me.lbTimeAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTimeAccount.AutoSize = True
        Me.lbTimeAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbTimeAccount.Location = New System.Drawing.Point(3, 181)
        Me.lbTimeAccount.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbTimeAccount.Name = "lbTimeAccount"
        Me.lbTimeAccount.Size = New System.Drawing.Size(125, 13)
        Me.lbTimeAccount.TabIndex = 13
        Me.lbTimeAccount.Text = "Beispiel GmbH"
        '
        'BtnLogFileAccount
        '
        Me.BtnLogFileAccount.Enabled = False
        Me.BtnLogFileAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnLogFileAccount.Location = New System.Drawing.Point(507, 119)
        Me.BtnLogFileAccount.Name = "BtnLogFileAccount"
        Me.BtnLogFileAccount.Size = New System.Drawing.Size(100, 23)
        Me.BtnLogFileAccount.TabIndex = 11
        Me.BtnLogFileAccount.Text = "Datei auswählen"
        Me.BtnLogFileAccount.UseVisualStyleBackColor = True
        '
        'BtnImportAccount
        '
        Me.BtnImportAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImportAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnImportAccount.Location = New System.Drawing.Point(401, 181)
        Me.BtnImportAccount.Name = "BtnImportAccount"
        Me.BtnImportAccount.Size = New System.Drawing.Size(100, 23)
        Me.BtnImportAccount.TabIndex = 14
        Me.BtnImportAccount.Text = "Importieren"
        Me.BtnImportAccount.UseVisualStyleBackColor = True
        '
        'BtnSchliessenAccount
        '
        Me.BtnSchliessenAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSchliessenAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnSchliessenAccount.Location = New System.Drawing.Point(507, 181)
        Me.BtnSchliessenAccount.Name = "BtnSchliessenAccount"
        Me.BtnSchliessenAccount.Size = New System.Drawing.Size(100, 23)
        Me.BtnSchliessenAccount.TabIndex = 15
        Me.BtnSchliessenAccount.Text = "Schliessen"
        Me.BtnSchliessenAccount.UseVisualStyleBackColor = True
        '
        'CkUpdateNames
        '
        Me.CkUpdateNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CkUpdateNames.AutoSize = True
        Me.CkUpdateNames.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CkUpdateNames.Checked = My.MySettings.Default.ChkUpdateAccNames
        Me.CkUpdateNames.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ChkUpdateAccNames", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CkUpdateNames.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CkUpdateNames.Location = New System.Drawing.Point(134, 93)
        Me.CkUpdateNames.Name = "CkUpdateNames"
        Me.CkUpdateNames.Size = New System.Drawing.Size(367, 17)
        Me.CkUpdateNames.TabIndex = 8
        Me.CkUpdateNames.Text = "Ungleiche Kontenbezeichnngen nachführen"
        Me.CkUpdateNames.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CkUpdateNames.UseVisualStyleBackColor = True
        '
        'TxtLogFileAccount
        '
        Me.TxtLogFileAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLogFileAccount.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LogFilePathAccCostC", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TxtLogFileAccount.Enabled = False
        Me.TxtLogFileAccount.Location = New System.Drawing.Point(134, 120)
        Me.TxtLogFileAccount.Name = "TxtLogFileAccount"
        Me.TxtLogFileAccount.Size = New System.Drawing.Size(367, 20)
        Me.TxtLogFileAccount.TabIndex = 10
        Me.TxtLogFileAccount.Text = My.MySettings.Default.LogFilePathAccCostC
        '
        'lbProgressAccount
        '
        Me.lbProgressAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbProgressAccount.AutoSize = True
        Me.lbProgressAccount.BackColor = System.Drawing.Color.Transparent
        Me.lbProgressAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbProgressAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbProgressAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbProgressAccount.Location = New System.Drawing.Point(3, 8)
        Me.lbProgressAccount.Name = "lbProgressAccount"
        Me.lbProgressAccount.Size = New System.Drawing.Size(125, 13)
        Me.lbProgressAccount.TabIndex = 0
        Me.lbProgressAccount.Text = "%%%"
        '
        'CkLogFileAccount
        '
        Me.CkLogFileAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CkLogFileAccount.AutoSize = True
        Me.CkLogFileAccount.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CkLogFileAccount.Checked = My.MySettings.Default.ChkCreateLogfileAcc
        Me.CkLogFileAccount.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CkLogFileAccount.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ChkCreateLogfileAcc", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CkLogFileAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CkLogFileAccount.Location = New System.Drawing.Point(3, 122)
        Me.CkLogFileAccount.Name = "CkLogFileAccount"
        Me.CkLogFileAccount.Size = New System.Drawing.Size(125, 17)
        Me.CkLogFileAccount.TabIndex = 9
        Me.CkLogFileAccount.Text = "Protokolldatei"
        Me.CkLogFileAccount.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CkLogFileAccount.UseVisualStyleBackColor = True
        '
        'CkKst
        '
        Me.CkKst.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CkKst.AutoSize = True
        Me.CkKst.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CkKst.Checked = My.MySettings.Default.ChkImportCostCenters
        Me.CkKst.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CkKst.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ChkImportCostCenters", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CkKst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CkKst.Location = New System.Drawing.Point(3, 64)
        Me.CkKst.Name = "CkKst"
        Me.CkKst.Size = New System.Drawing.Size(125, 17)
        Me.CkKst.TabIndex = 5
        Me.CkKst.Text = "Kostenstellen/Träger"
        Me.CkKst.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CkKst.UseVisualStyleBackColor = True
        '
        'CkKart
        '
        Me.CkKart.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CkKart.AutoSize = True
        Me.CkKart.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CkKart.Checked = My.MySettings.Default.ChkImportCostTypes
        Me.CkKart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CkKart.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ChkImportCostTypes", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CkKart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CkKart.Location = New System.Drawing.Point(3, 35)
        Me.CkKart.Name = "CkKart"
        Me.CkKart.Size = New System.Drawing.Size(125, 17)
        Me.CkKart.TabIndex = 2
        Me.CkKart.Text = "Kostenarten"
        Me.CkKart.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CkKart.UseVisualStyleBackColor = True
        '
        'TxtPathImportKst
        '
        Me.TxtPathImportKst.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPathImportKst.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LastCostCenterPath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TxtPathImportKst.Enabled = False
        Me.TxtPathImportKst.Location = New System.Drawing.Point(134, 62)
        Me.TxtPathImportKst.Name = "TxtPathImportKst"
        Me.TxtPathImportKst.Size = New System.Drawing.Size(367, 20)
        Me.TxtPathImportKst.TabIndex = 6
        Me.TxtPathImportKst.Text = My.MySettings.Default.LastCostCenterPath
        '
        'TxtPathImportKart
        '
        Me.TxtPathImportKart.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPathImportKart.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LastAccountPath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TxtPathImportKart.Enabled = False
        Me.TxtPathImportKart.Location = New System.Drawing.Point(134, 33)
        Me.TxtPathImportKart.Name = "TxtPathImportKart"
        Me.TxtPathImportKart.Size = New System.Drawing.Size(367, 20)
        Me.TxtPathImportKart.TabIndex = 3
        Me.TxtPathImportKart.Text = My.MySettings.Default.LastAccountPath
        '
        'BtnBrowseKst
        '
        Me.BtnBrowseKst.Enabled = False
        Me.BtnBrowseKst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnBrowseKst.Location = New System.Drawing.Point(507, 61)
        Me.BtnBrowseKst.Name = "BtnBrowseKst"
        Me.BtnBrowseKst.Size = New System.Drawing.Size(100, 23)
        Me.BtnBrowseKst.TabIndex = 7
        Me.BtnBrowseKst.Text = "Datei auswählen"
        Me.BtnBrowseKst.UseVisualStyleBackColor = True
        '
        'BtnBrowseKart
        '
        Me.BtnBrowseKart.Enabled = False
        Me.BtnBrowseKart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnBrowseKart.Location = New System.Drawing.Point(507, 32)
        Me.BtnBrowseKart.Name = "BtnBrowseKart"
        Me.BtnBrowseKart.Size = New System.Drawing.Size(100, 23)
        Me.BtnBrowseKart.TabIndex = 4
        Me.BtnBrowseKart.Text = "Datei auswählen"
        Me.BtnBrowseKart.UseVisualStyleBackColor = True
        '
        'lbStepAccount
        '
        Me.lbStepAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbStepAccount.AutoSize = True
        TableLayoutPanel1.SetColumnSpan(Me.lbStepAccount, 2)
        Me.lbStepAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbStepAccount.Location = New System.Drawing.Point(3, 152)
        Me.lbStepAccount.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbStepAccount.Name = "lbStepAccount"
        Me.lbStepAccount.Size = New System.Drawing.Size(498, 13)
        Me.lbStepAccount.TabIndex = 12
        Me.lbStepAccount.Text = "Account"
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'TimerXmlImportAccount
        '
        Me.TimerXmlImportAccount.Interval = 1000
        '
        'FormAccountXmlImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 231)
        Me.Controls.Add(TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(650, 270)
        Me.Name = "FormAccountXmlImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ABACUS Kontenimport"
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver
    Friend WithEvents lbProgressAccount As System.Windows.Forms.Label
    Friend WithEvents ProgressBarXmlAccount As System.Windows.Forms.ProgressBar
    Friend WithEvents BtnLogFileAccount As System.Windows.Forms.Button
    Friend WithEvents TxtLogFileAccount As System.Windows.Forms.TextBox
    Friend WithEvents CkLogFileAccount As System.Windows.Forms.CheckBox
    Friend WithEvents lbTimeAccount As System.Windows.Forms.Label
    Friend WithEvents lbStepAccount As System.Windows.Forms.Label
    Friend WithEvents BtnSchliessenAccount As System.Windows.Forms.Button
    Friend WithEvents BtnImportAccount As System.Windows.Forms.Button
    Friend WithEvents TxtPathImportKart As System.Windows.Forms.TextBox
    Friend WithEvents BtnBrowseKart As System.Windows.Forms.Button
    Friend WithEvents TimerXmlImportAccount As System.Windows.Forms.Timer
    Friend WithEvents CkKart As System.Windows.Forms.CheckBox
    Friend WithEvents CkKst As System.Windows.Forms.CheckBox
    Friend WithEvents TxtPathImportKst As System.Windows.Forms.TextBox
    Friend WithEvents BtnBrowseKst As System.Windows.Forms.Button
    Friend WithEvents CkUpdateNames As System.Windows.Forms.CheckBox
End Class
