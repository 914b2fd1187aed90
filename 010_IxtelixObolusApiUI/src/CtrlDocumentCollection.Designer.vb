<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlDocumentCollection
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
        Me.components = New System.ComponentModel.Container()
        Me.BookingsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FilteredBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.BookingBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblType = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.lblDocNum = New System.Windows.Forms.Label()
        Me.txtDocNum = New System.Windows.Forms.TextBox()
        Me.cmdLastBookings = New System.Windows.Forms.Button()
        Me.dgvDocument = New System.Windows.Forms.DataGridView()
        Me.DocumentDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CostTypeIdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CostProfitMetodColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookingTextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BalanceTypeStrColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.lblCostType = New System.Windows.Forms.Label()
        Me.cboCostType = New System.Windows.Forms.ComboBox()
        Me.lblCostCenter = New System.Windows.Forms.Label()
        Me.cboCostCenter = New System.Windows.Forms.ComboBox()
        Me.lblText = New System.Windows.Forms.Label()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.txtTotal = New System.Windows.Forms.TextBox()
        Me.EnumBalanceType = New Ixtelix.Utilities.EnumEditor()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdNewLine = New System.Windows.Forms.Button()
        Me.cmdDeleteLine = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.lblSum = New System.Windows.Forms.Label()
        CType(Me.BookingsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilteredBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookingBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.dgvDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BookingsBindingSource
        '
        Me.BookingsBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.Bookings)
        '
        'FilteredBindingSource
        '
        Me.FilteredBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.Bookings)
        '
        'BookingBindingSource
        '
        Me.BookingBindingSource.DataSource = GetType(Ixtelix.Obolus.Api.Booking)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvDocument, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(709, 500)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.lblType)
        Me.FlowLayoutPanel1.Controls.Add(Me.ComboBox1)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblDocNum)
        Me.FlowLayoutPanel1.Controls.Add(Me.txtDocNum)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdLastBookings)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lblType.Name = "lblType"
        Me.lblType.TabIndex = 0
        Me.lblType.Text = "Buchungsart"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(130, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'lblDocNum
        '
        Me.lblDocNum.AutoSize = True
        Me.lblDocNum.Margin = New System.Windows.Forms.Padding(13, 7, 3, 0)
        Me.lblDocNum.Name = "lblDocNum"
        Me.lblDocNum.TabIndex = 2
        Me.lblDocNum.Text = "Beleg"
        '
        'txtDocNum
        '
        Me.txtDocNum.Name = "txtDocNum"
        Me.txtDocNum.Size = New System.Drawing.Size(80, 20)
        Me.txtDocNum.TabIndex = 3
        '
        'cmdLastBookings
        '
        Me.cmdLastBookings.AutoSize = True
        Me.cmdLastBookings.Name = "cmdLastBookings"
        Me.cmdLastBookings.TabIndex = 4
        Me.cmdLastBookings.Text = "Belegliste"
        Me.cmdLastBookings.UseVisualStyleBackColor = True
        '
        'dgvDocument
        '
        Me.dgvDocument.AllowUserToAddRows = False
        Me.dgvDocument.AllowUserToDeleteRows = False
        Me.dgvDocument.AutoGenerateColumns = False
        Me.dgvDocument.BackgroundColor = System.Drawing.Color.White
        Me.dgvDocument.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDocument.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DocumentDateColumn, Me.CostTypeIdColumn, Me.CostProfitMetodColumn, Me.BookingTextColumn, Me.BalanceTypeStrColumn, Me.TotalColumn})
        Me.dgvDocument.DataSource = Me.FilteredBindingSource
        Me.dgvDocument.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDocument.MultiSelect = False
        Me.dgvDocument.Name = "dgvDocument"
        Me.dgvDocument.ReadOnly = True
        Me.dgvDocument.RowHeadersWidth = 20
        Me.dgvDocument.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDocument.TabIndex = 1
        '
        'DocumentDateColumn
        '
        Me.DocumentDateColumn.DataPropertyName = "DocumentDate"
        Me.DocumentDateColumn.DefaultCellStyle.Format = "d"
        Me.DocumentDateColumn.HeaderText = "Datum"
        Me.DocumentDateColumn.Name = "DocumentDateColumn"
        Me.DocumentDateColumn.Width = 80
        '
        'CostTypeIdColumn
        '
        Me.CostTypeIdColumn.DataPropertyName = "CostTypeId"
        Me.CostTypeIdColumn.HeaderText = "Kar"
        Me.CostTypeIdColumn.Name = "CostTypeIdColumn"
        Me.CostTypeIdColumn.Width = 70
        '
        'CostProfitMetodColumn
        '
        Me.CostProfitMetodColumn.DataPropertyName = "CostProfitMetod"
        Me.CostProfitMetodColumn.HeaderText = "Kst/Ktr/Methode"
        Me.CostProfitMetodColumn.Name = "CostProfitMetodColumn"
        Me.CostProfitMetodColumn.Width = 90
        '
        'BookingTextColumn
        '
        Me.BookingTextColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.BookingTextColumn.DataPropertyName = "BookingText"
        Me.BookingTextColumn.HeaderText = "Text"
        Me.BookingTextColumn.Name = "BookingTextColumn"
        '
        'BalanceTypeStrColumn
        '
        Me.BalanceTypeStrColumn.DataPropertyName = "BalanceTypeStr"
        Me.BalanceTypeStrColumn.HeaderText = "S/H"
        Me.BalanceTypeStrColumn.Name = "BalanceTypeStrColumn"
        Me.BalanceTypeStrColumn.Width = 50
        '
        'TotalColumn
        '
        Me.TotalColumn.DataPropertyName = "Total"
        Me.TotalColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.TotalColumn.DefaultCellStyle.Format = "N2"
        Me.TotalColumn.HeaderText = "Betrag"
        Me.TotalColumn.Name = "TotalColumn"
        Me.TotalColumn.Width = 90
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Buchung"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.lblDate, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDate, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblTotal, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTotal, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.EnumBalanceType, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblCostType, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cboCostType, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblCostCenter, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cboCostCenter, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblText, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtText, 1, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'lblDate
        '
        Me.lblDate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDate.AutoSize = True
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Text = "Datum"
        '
        'txtDate
        '
        Me.txtDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "DocumentDate", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "d"))
        Me.txtDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDate.Name = "txtDate"
        Me.txtDate.TabIndex = 0
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Text = "Betrag"
        '
        'txtTotal
        '
        Me.txtTotal.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "Total", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "N2"))
        Me.txtTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.TabIndex = 1
        Me.txtTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'EnumBalanceType
        '
        Me.EnumBalanceType.DataBindings.Add(New System.Windows.Forms.Binding("EnumValue", Me.BookingBindingSource, "BalanceType", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.EnumBalanceType.GroupText = "Soll/Haben"
        Me.EnumBalanceType.Name = "EnumBalanceType"
        Me.TableLayoutPanel2.SetRowSpan(Me.EnumBalanceType, 3)
        Me.EnumBalanceType.Size = New System.Drawing.Size(104, 71)
        Me.EnumBalanceType.TabIndex = 2
        '
        'lblCostType
        '
        Me.lblCostType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCostType.AutoSize = True
        Me.lblCostType.Name = "lblCostType"
        Me.lblCostType.Text = "Kostenart"
        '
        'cboCostType
        '
        Me.cboCostType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboCostType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCostType.Name = "cboCostType"
        Me.cboCostType.TabIndex = 3
        '
        'lblCostCenter
        '
        Me.lblCostCenter.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCostCenter.AutoSize = True
        Me.lblCostCenter.Name = "lblCostCenter"
        Me.lblCostCenter.Text = "Kst/Ktr"
        '
        'cboCostCenter
        '
        Me.cboCostCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboCostCenter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCostCenter.Name = "cboCostCenter"
        Me.cboCostCenter.TabIndex = 4
        '
        'lblText
        '
        Me.lblText.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblText.AutoSize = True
        Me.lblText.Name = "lblText"
        Me.lblText.Text = "Text"
        '
        'txtText
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtText, 3)
        Me.txtText.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "BookingText", True))
        Me.txtText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtText.Name = "txtText"
        Me.txtText.TabIndex = 5
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdNewLine)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdDeleteLine)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblSum)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.TabIndex = 3
        '
        'cmdNewLine
        '
        Me.cmdNewLine.AutoSize = True
        Me.cmdNewLine.Name = "cmdNewLine"
        Me.cmdNewLine.TabIndex = 0
        Me.cmdNewLine.Text = "Neue Zeile"
        Me.cmdNewLine.UseVisualStyleBackColor = True
        '
        'cmdDeleteLine
        '
        Me.cmdDeleteLine.AutoSize = True
        Me.cmdDeleteLine.Name = "cmdDeleteLine"
        Me.cmdDeleteLine.TabIndex = 1
        Me.cmdDeleteLine.Text = "Zeile löschen"
        Me.cmdDeleteLine.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.AutoSize = True
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lblSum
        '
        Me.lblSum.AutoSize = True
        Me.lblSum.Margin = New System.Windows.Forms.Padding(13, 8, 3, 0)
        Me.lblSum.Name = "lblSum"
        Me.lblSum.TabIndex = 3
        '
        'CtrlDocumentCollection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CtrlDocumentCollection"
        Me.Size = New System.Drawing.Size(709, 500)
        CType(Me.BookingsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilteredBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookingBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.dgvDocument, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BookingsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents FilteredBindingSource As System.Windows.Forms.BindingSource
    Public WithEvents BookingBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblType As System.Windows.Forms.Label
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblDocNum As System.Windows.Forms.Label
    Public WithEvents txtDocNum As System.Windows.Forms.TextBox
    Friend WithEvents cmdLastBookings As System.Windows.Forms.Button
    Friend WithEvents dgvDocument As System.Windows.Forms.DataGridView
    Friend WithEvents DocumentDateColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CostTypeIdColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CostProfitMetodColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BookingTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BalanceTypeStrColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents lblCostType As System.Windows.Forms.Label
    Friend WithEvents cboCostType As System.Windows.Forms.ComboBox
    Friend WithEvents lblCostCenter As System.Windows.Forms.Label
    Friend WithEvents cboCostCenter As System.Windows.Forms.ComboBox
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents txtTotal As System.Windows.Forms.TextBox
    Friend WithEvents EnumBalanceType As Ixtelix.Utilities.EnumEditor
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdNewLine As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteLine As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblSum As System.Windows.Forms.Label

End Class
