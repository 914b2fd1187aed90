<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EntriesControl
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
        Me.rbYear = New Ixtelix.Utilities.ExtendedRadioButton()
        Me.rbSemesteral = New Ixtelix.Utilities.ExtendedRadioButton()
        Me.rbQuartal = New Ixtelix.Utilities.ExtendedRadioButton()
        Me.rbMonthly = New Ixtelix.Utilities.ExtendedRadioButton()
        Me.lblEntries = New System.Windows.Forms.Label()
        Me.dgvEntries = New System.Windows.Forms.DataGridView()
        Me.dgvtxtPFType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtPeriodValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvtxtValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Dim typ_Periods As System.Windows.Forms.TableLayoutPanel
        Dim typ_Main As System.Windows.Forms.TableLayoutPanel
        typ_Periods = New System.Windows.Forms.TableLayoutPanel()
        typ_Main = New System.Windows.Forms.TableLayoutPanel()
        typ_Periods.SuspendLayout()
        typ_Main.SuspendLayout()
        CType(Me.dgvEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'typ_Periods
        '
        typ_Periods.ColumnCount = 4
        typ_Periods.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        typ_Periods.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        typ_Periods.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        typ_Periods.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.0!))
        typ_Periods.Controls.Add(Me.rbYear, 0, 0)
        typ_Periods.Controls.Add(Me.rbSemesteral, 1, 0)
        typ_Periods.Controls.Add(Me.rbQuartal, 2, 0)
        typ_Periods.Controls.Add(Me.rbMonthly, 3, 0)
        typ_Periods.Dock = System.Windows.Forms.DockStyle.Fill
        typ_Periods.Location = New System.Drawing.Point(0, 37)
        typ_Periods.Margin = New System.Windows.Forms.Padding(0)
        typ_Periods.Name = "typ_Periods"
        typ_Periods.RowCount = 1
        typ_Periods.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        typ_Periods.Size = New System.Drawing.Size(364, 27)
        typ_Periods.TabIndex = 9
        '
        'rbYear
        '
        Me.rbYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbYear.AutoSize = True
        Me.rbYear.Location = New System.Drawing.Point(3, 5)
        Me.rbYear.Name = "rbYear"
        Me.rbYear.NotDisable = True
        Me.rbYear.Size = New System.Drawing.Size(74, 17)
        Me.rbYear.TabIndex = 1
        Me.rbYear.TabStop = True
        Me.rbYear.Text = "Jährlich"
        Me.rbYear.UseVisualStyleBackColor = True
        '
        'rbSemesteral
        '
        Me.rbSemesteral.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbSemesteral.AutoSize = True
        Me.rbSemesteral.Location = New System.Drawing.Point(83, 5)
        Me.rbSemesteral.Name = "rbSemesteral"
        Me.rbSemesteral.NotDisable = True
        Me.rbSemesteral.Size = New System.Drawing.Size(88, 17)
        Me.rbSemesteral.TabIndex = 2
        Me.rbSemesteral.TabStop = True
        Me.rbSemesteral.Text = "Halbjährlich"
        Me.rbSemesteral.UseVisualStyleBackColor = True
        '
        'rbQuartal
        '
        Me.rbQuartal.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbQuartal.AutoSize = True
        Me.rbQuartal.Location = New System.Drawing.Point(177, 5)
        Me.rbQuartal.Name = "rbQuartal"
        Me.rbQuartal.NotDisable = True
        Me.rbQuartal.Size = New System.Drawing.Size(95, 17)
        Me.rbQuartal.TabIndex = 3
        Me.rbQuartal.TabStop = True
        Me.rbQuartal.Text = "Vierteljährlich"
        Me.rbQuartal.UseVisualStyleBackColor = True
        '
        'rbMonthly
        '
        Me.rbMonthly.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbMonthly.AutoSize = True
        Me.rbMonthly.Location = New System.Drawing.Point(278, 5)
        Me.rbMonthly.Name = "rbMonthly"
        Me.rbMonthly.NotDisable = True
        Me.rbMonthly.Size = New System.Drawing.Size(83, 17)
        Me.rbMonthly.TabIndex = 4
        Me.rbMonthly.TabStop = True
        Me.rbMonthly.Text = "Monatlich"
        Me.rbMonthly.UseVisualStyleBackColor = True
        '
        'typ_Main
        '
        typ_Main.ColumnCount = 1
        typ_Main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        typ_Main.Controls.Add(Me.lblEntries, 0, 0)
        typ_Main.Controls.Add(typ_Periods, 0, 2)
        typ_Main.Controls.Add(Me.dgvEntries, 0, 4)
        typ_Main.Dock = System.Windows.Forms.DockStyle.Fill
        typ_Main.Location = New System.Drawing.Point(0, 0)
        typ_Main.Name = "typ_Main"
        typ_Main.RowCount = 5
        typ_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        typ_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        typ_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        typ_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        typ_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        typ_Main.Size = New System.Drawing.Size(364, 263)
        typ_Main.TabIndex = 9
        '
        'lblEntries
        '
        Me.lblEntries.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEntries.AutoSize = True
        Me.lblEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntries.Location = New System.Drawing.Point(3, 5)
        Me.lblEntries.Name = "lblEntries"
        Me.lblEntries.Size = New System.Drawing.Size(358, 17)
        Me.lblEntries.TabIndex = 0
        Me.lblEntries.Text = "Leistungsdaten"
        '
        'dgvEntries
        '
        Me.dgvEntries.AllowUserToAddRows = False
        Me.dgvEntries.AllowUserToDeleteRows = False
        Me.dgvEntries.AllowUserToResizeRows = False
        Me.dgvEntries.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvEntries.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvEntries.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvEntries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEntries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvtxtPFType, Me.dgvtxtPeriodValue, Me.dgvtxtValue})
        Me.dgvEntries.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEntries.Location = New System.Drawing.Point(0, 74)
        Me.dgvEntries.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvEntries.MultiSelect = False
        Me.dgvEntries.Name = "dgvEntries"
        Me.dgvEntries.ReadOnly = True
        Me.dgvEntries.RowHeadersVisible = False
        Me.dgvEntries.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEntries.Size = New System.Drawing.Size(364, 189)
        Me.dgvEntries.TabIndex = 6
        '
        'dgvtxtPFType
        '
        Me.dgvtxtPFType.DataPropertyName = "PFType"
        Me.dgvtxtPFType.HeaderText = "Leistungstyp"
        Me.dgvtxtPFType.Name = "dgvtxtPFType"
        Me.dgvtxtPFType.ReadOnly = True
        '
        'dgvtxtPeriodValue
        '
        Me.dgvtxtPeriodValue.DataPropertyName = "PeriodValue"
        Me.dgvtxtPeriodValue.HeaderText = "Periode"
        Me.dgvtxtPeriodValue.Name = "dgvtxtPeriodValue"
        Me.dgvtxtPeriodValue.ReadOnly = True
        '
        'dgvtxtValue
        '
        Me.dgvtxtValue.DataPropertyName = "Value"
        Me.dgvtxtValue.HeaderText = "Wert"
        Me.dgvtxtValue.Name = "dgvtxtValue"
        Me.dgvtxtValue.ReadOnly = True
        '
        'EntriesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(typ_Main)
        Me.Name = "EntriesControl"
        Me.Size = New System.Drawing.Size(364, 263)
        typ_Periods.ResumeLayout(False)
        typ_Periods.PerformLayout()
        typ_Main.ResumeLayout(False)
        typ_Main.PerformLayout()
        CType(Me.dgvEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents dgvEntries As System.Windows.Forms.DataGridView
    Private WithEvents lblEntries As System.Windows.Forms.Label
    Private WithEvents dgvtxtPFType As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtPeriodValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtValue As System.Windows.Forms.DataGridViewTextBoxColumn

    Private WithEvents rbYear As Ixtelix.Utilities.ExtendedRadioButton
    Private WithEvents rbSemesteral As Ixtelix.Utilities.ExtendedRadioButton
    Private WithEvents rbQuartal As Ixtelix.Utilities.ExtendedRadioButton
    Private WithEvents rbMonthly As Ixtelix.Utilities.ExtendedRadioButton

End Class
