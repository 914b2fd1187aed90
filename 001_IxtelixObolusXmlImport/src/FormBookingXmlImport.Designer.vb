<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBookingXmlImport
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
        Me.components = New System.ComponentModel.Container()
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Dim lblBookingFile As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormBookingXmlImport))
        Me.ProgressBarXmlBooking = New System.Windows.Forms.ProgressBar()
        Me.BtnLogFileBooking = New System.Windows.Forms.Button()
        Me.lbProgressBooking = New System.Windows.Forms.Label()
        Me.CkLogFileBooking = New System.Windows.Forms.CheckBox()
        Me.TxtLogFileBooking = New System.Windows.Forms.TextBox()
        Me.BtnBrowseBooking = New System.Windows.Forms.Button()
        Me.txtPathImportBooking = New System.Windows.Forms.TextBox()
        Me.BtnSchliessenBooking = New System.Windows.Forms.Button()
        Me.BtnImportBooking = New System.Windows.Forms.Button()
        Me.lbTimeBooking = New System.Windows.Forms.Label()
        Me.lbStepBooking = New System.Windows.Forms.Label()
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver()
        Me.TimerXmlImportBooking = New System.Windows.Forms.Timer(Me.components)
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        lblBookingFile = New System.Windows.Forms.Label()
        TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.ColumnCount = 3
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.Controls.Add(Me.ProgressBarXmlBooking, 1, 0)
        TableLayoutPanel1.Controls.Add(Me.BtnLogFileBooking, 2, 3)
        TableLayoutPanel1.Controls.Add(Me.lbProgressBooking, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.CkLogFileBooking, 0, 3)
        TableLayoutPanel1.Controls.Add(Me.TxtLogFileBooking, 1, 3)
        TableLayoutPanel1.Controls.Add(Me.BtnBrowseBooking, 2, 1)
        TableLayoutPanel1.Controls.Add(Me.txtPathImportBooking, 1, 1)
        TableLayoutPanel1.Controls.Add(lblBookingFile, 0, 1)
        TableLayoutPanel1.Controls.Add(Me.BtnSchliessenBooking, 2, 6)
        TableLayoutPanel1.Controls.Add(Me.BtnImportBooking, 1, 6)
        TableLayoutPanel1.Controls.Add(Me.lbTimeBooking, 0, 6)
        TableLayoutPanel1.Controls.Add(Me.lbStepBooking, 0, 5)
        TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 7
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(610, 207)
        TableLayoutPanel1.TabIndex = 0
        '
        'ProgressBarXmlBooking
        '
        Me.ProgressBarXmlBooking.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarXmlBooking.Location = New System.Drawing.Point(99, 3)
        Me.ProgressBarXmlBooking.Name = "ProgressBarXmlBooking"
        Me.ProgressBarXmlBooking.Size = New System.Drawing.Size(402, 23)
        Me.ProgressBarXmlBooking.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBarXmlBooking.TabIndex = 1
        '
        'BtnLogFileBooking
        '
        Me.BtnLogFileBooking.Enabled = False
        Me.BtnLogFileBooking.Location = New System.Drawing.Point(507, 90)
        Me.BtnLogFileBooking.Name = "BtnLogFileBooking"
        Me.BtnLogFileBooking.Size = New System.Drawing.Size(100, 23)
        Me.BtnLogFileBooking.TabIndex = 7
        Me.BtnLogFileBooking.Text = "Datei auswählen"
        Me.BtnLogFileBooking.UseVisualStyleBackColor = True
        '
        'lbProgressBooking
        '
        Me.lbProgressBooking.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbProgressBooking.AutoSize = True
        Me.lbProgressBooking.BackColor = System.Drawing.Color.Transparent
        Me.lbProgressBooking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProgressBooking.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbProgressBooking.Location = New System.Drawing.Point(3, 8)
        Me.lbProgressBooking.Name = "lbProgressBooking"
        Me.lbProgressBooking.Size = New System.Drawing.Size(90, 13)
        Me.lbProgressBooking.TabIndex = 0
        Me.lbProgressBooking.Text = "%%%"
        '
        'CkLogFileBooking
        '
        Me.CkLogFileBooking.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CkLogFileBooking.AutoSize = True
        Me.CkLogFileBooking.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CkLogFileBooking.Checked = My.MySettings.Default.ChkImportBookings
        Me.CkLogFileBooking.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CkLogFileBooking.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ChkImportBookings", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CkLogFileBooking.Location = New System.Drawing.Point(3, 93)
        Me.CkLogFileBooking.Name = "CkLogFileBooking"
        Me.CkLogFileBooking.Size = New System.Drawing.Size(90, 17)
        Me.CkLogFileBooking.TabIndex = 5
        Me.CkLogFileBooking.Text = "Protokolldatei"
        Me.CkLogFileBooking.UseVisualStyleBackColor = True
        '
        'TxtLogFileBooking
        '
        Me.TxtLogFileBooking.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLogFileBooking.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LogFilePathBooking", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TxtLogFileBooking.Enabled = False
        Me.TxtLogFileBooking.Location = New System.Drawing.Point(99, 91)
        Me.TxtLogFileBooking.Name = "TxtLogFileBooking"
        Me.TxtLogFileBooking.Size = New System.Drawing.Size(402, 20)
        Me.TxtLogFileBooking.TabIndex = 6
        Me.TxtLogFileBooking.Text = My.MySettings.Default.LogFilePathBooking
        '
        'BtnBrowseBooking
        '
        Me.BtnBrowseBooking.Location = New System.Drawing.Point(507, 32)
        Me.BtnBrowseBooking.Name = "BtnBrowseBooking"
        Me.BtnBrowseBooking.Size = New System.Drawing.Size(100, 23)
        Me.BtnBrowseBooking.TabIndex = 4
        Me.BtnBrowseBooking.Text = "Datei auswählen"
        Me.BtnBrowseBooking.UseVisualStyleBackColor = True
        '
        'txtPathImportBooking
        '
        Me.txtPathImportBooking.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPathImportBooking.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LastBookingPath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtPathImportBooking.Location = New System.Drawing.Point(99, 33)
        Me.txtPathImportBooking.Name = "txtPathImportBooking"
        Me.txtPathImportBooking.Size = New System.Drawing.Size(402, 20)
        Me.txtPathImportBooking.TabIndex = 3
        Me.txtPathImportBooking.Text = My.MySettings.Default.LastBookingPath
        '
        'lblBookingFile
        '
        lblBookingFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblBookingFile.AutoSize = True
        lblBookingFile.Location = New System.Drawing.Point(3, 37)
        lblBookingFile.Name = "lblBookingFile"
        lblBookingFile.Size = New System.Drawing.Size(90, 13)
        lblBookingFile.TabIndex = 2
        lblBookingFile.Text = "Buchungen"
        '
        'BtnSchliessenBooking
        '
        Me.BtnSchliessenBooking.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSchliessenBooking.Location = New System.Drawing.Point(507, 181)
        Me.BtnSchliessenBooking.Name = "BtnSchliessenBooking"
        Me.BtnSchliessenBooking.Size = New System.Drawing.Size(100, 23)
        Me.BtnSchliessenBooking.TabIndex = 11
        Me.BtnSchliessenBooking.Text = "Schliessen"
        Me.BtnSchliessenBooking.UseVisualStyleBackColor = True
        '
        'BtnImportBooking
        '
        Me.BtnImportBooking.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImportBooking.Location = New System.Drawing.Point(401, 181)
        Me.BtnImportBooking.Name = "BtnImportBooking"
        Me.BtnImportBooking.Size = New System.Drawing.Size(100, 23)
        Me.BtnImportBooking.TabIndex = 10
        Me.BtnImportBooking.Text = "Importieren"
        Me.BtnImportBooking.UseVisualStyleBackColor = True
        '
        'lbTimeBooking
        '
        Me.lbTimeBooking.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTimeBooking.AutoSize = True
        Me.lbTimeBooking.Location = New System.Drawing.Point(3, 178)
        Me.lbTimeBooking.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbTimeBooking.Name = "lbTimeBooking"
        Me.lbTimeBooking.Size = New System.Drawing.Size(90, 13)
        Me.lbTimeBooking.TabIndex = 9
        Me.lbTimeBooking.Text = "Ixtelix AG"
        '
        'lbStepBooking
        '
        Me.lbStepBooking.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbStepBooking.AutoSize = True
        TableLayoutPanel1.SetColumnSpan(Me.lbStepBooking, 2)
        Me.lbStepBooking.Location = New System.Drawing.Point(3, 150)
        Me.lbStepBooking.Name = "lbStepBooking"
        Me.lbStepBooking.Size = New System.Drawing.Size(498, 13)
        Me.lbStepBooking.TabIndex = 8
        Me.lbStepBooking.Text = SUFFIX
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'TimerXmlImportBooking
        '
        Me.TimerXmlImportBooking.Interval = 1000
        '
        'FormBookingXmlImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 231)
        Me.Controls.Add(TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(650, 270)
        Me.Name = "FormBookingXmlImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ABACUS Buchungsimport"
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver

    Friend WithEvents TimerXmlImportBooking As Timer
    Friend WithEvents ProgressBarXmlBooking As ProgressBar
    Friend WithEvents BtnBrowseBooking As Button
    Friend WithEvents txtPathImportBooking As TextBox
    Friend WithEvents BtnImportBooking As Button
    Friend WithEvents BtnSchliessenBooking As Button
    Friend WithEvents lbStepBooking As Label
    Friend WithEvents lbTimeBooking As Label
    Friend WithEvents lbProgressBooking As Label
    Friend WithEvents CkLogFileBooking As CheckBox
    Friend WithEvents TxtLogFileBooking As TextBox
    Friend WithEvents BtnLogFileBooking As Button
End Class
