<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlBookingsGrid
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.dgvBookings = New System.Windows.Forms.DataGridView()
        Me.DocumentNrAsStrColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DocumentDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CostTypeIdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.KstKtrMethodColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CostProfitMetodColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookingTextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BalanceTypeStrColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MergeIdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LastChangedUserNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ErrorMessageColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.KeyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvBookings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblTitle, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvBookings, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(600, 250)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.TabIndex = 0
        '
        'dgvBookings
        '
        Me.dgvBookings.AllowUserToAddRows = False
        Me.dgvBookings.AllowUserToDeleteRows = False
        Me.dgvBookings.AutoGenerateColumns = False
        Me.dgvBookings.BackgroundColor = System.Drawing.Color.White
        Me.dgvBookings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBookings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DocumentNrAsStrColumn, Me.DocumentDateColumn, Me.CostTypeIdColumn, Me.KstKtrMethodColumn, Me.CostProfitMetodColumn, Me.BookingTextColumn, Me.BalanceTypeStrColumn, Me.TotalColumn, Me.MergeIdColumn, Me.LastChangedUserNameColumn, Me.ErrorMessageColumn, Me.KeyColumn})
        Me.dgvBookings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBookings.Name = "dgvBookings"
        Me.dgvBookings.ReadOnly = True
        Me.dgvBookings.RowHeadersWidth = 20
        Me.dgvBookings.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBookings.TabIndex = 1
        '
        'DocumentNrAsStrColumn
        '
        Me.DocumentNrAsStrColumn.DataPropertyName = "DocumentNrAsStr"
        Me.DocumentNrAsStrColumn.HeaderText = "Beleg"
        Me.DocumentNrAsStrColumn.Name = "DocumentNrAsStrColumn"
        Me.DocumentNrAsStrColumn.Width = 60
        '
        'DocumentDateColumn
        '
        Me.DocumentDateColumn.DataPropertyName = "DocumentDate"
        Me.DocumentDateColumn.DefaultCellStyle.Format = "d"
        Me.DocumentDateColumn.HeaderText = "Datum"
        Me.DocumentDateColumn.Name = "DocumentDateColumn"
        Me.DocumentDateColumn.Width = 75
        '
        'CostTypeIdColumn
        '
        Me.CostTypeIdColumn.DataPropertyName = "CostTypeId"
        Me.CostTypeIdColumn.HeaderText = "Kar"
        Me.CostTypeIdColumn.Name = "CostTypeIdColumn"
        Me.CostTypeIdColumn.Width = 60
        '
        'KstKtrMethodColumn
        '
        Me.KstKtrMethodColumn.DataPropertyName = "KstKtrMethod"
        Me.KstKtrMethodColumn.HeaderText = "Typ"
        Me.KstKtrMethodColumn.Name = "KstKtrMethodColumn"
        Me.KstKtrMethodColumn.Width = 45
        '
        'CostProfitMetodColumn
        '
        Me.CostProfitMetodColumn.DataPropertyName = "CostProfitMetod"
        Me.CostProfitMetodColumn.HeaderText = "Kst/Ktr/Methode"
        Me.CostProfitMetodColumn.Name = "CostProfitMetodColumn"
        Me.CostProfitMetodColumn.Width = 70
        '
        'BookingTextColumn
        '
        Me.BookingTextColumn.DataPropertyName = "BookingText"
        Me.BookingTextColumn.HeaderText = "Text"
        Me.BookingTextColumn.Name = "BookingTextColumn"
        Me.BookingTextColumn.Width = 150
        '
        'BalanceTypeStrColumn
        '
        Me.BalanceTypeStrColumn.DataPropertyName = "BalanceTypeStr"
        Me.BalanceTypeStrColumn.HeaderText = "S/H"
        Me.BalanceTypeStrColumn.Name = "BalanceTypeStrColumn"
        Me.BalanceTypeStrColumn.Width = 45
        '
        'TotalColumn
        '
        Me.TotalColumn.DataPropertyName = "Total"
        Me.TotalColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.TotalColumn.DefaultCellStyle.Format = "N2"
        Me.TotalColumn.HeaderText = "Betrag"
        Me.TotalColumn.Name = "TotalColumn"
        Me.TotalColumn.Width = 80
        '
        'MergeIdColumn
        '
        Me.MergeIdColumn.DataPropertyName = "MergeId"
        Me.MergeIdColumn.HeaderText = "ID"
        Me.MergeIdColumn.Name = "MergeIdColumn"
        Me.MergeIdColumn.Width = 60
        '
        'LastChangedUserNameColumn
        '
        Me.LastChangedUserNameColumn.DataPropertyName = "LastChangedUserName"
        Me.LastChangedUserNameColumn.HeaderText = "Benutzer"
        Me.LastChangedUserNameColumn.Name = "LastChangedUserNameColumn"
        Me.LastChangedUserNameColumn.Width = 70
        '
        'ErrorMessageColumn
        '
        Me.ErrorMessageColumn.DataPropertyName = "ErrorMessage"
        Me.ErrorMessageColumn.HeaderText = "Fehler"
        Me.ErrorMessageColumn.Name = "ErrorMessageColumn"
        Me.ErrorMessageColumn.Width = 200
        '
        'KeyColumn
        '
        Me.KeyColumn.DataPropertyName = "Key"
        Me.KeyColumn.HeaderText = "Key"
        Me.KeyColumn.Name = "KeyColumn"
        Me.KeyColumn.Visible = False
        '
        'CtrlBookingsGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CtrlBookingsGrid"
        Me.Size = New System.Drawing.Size(600, 250)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.dgvBookings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents dgvBookings As System.Windows.Forms.DataGridView
    Friend WithEvents DocumentNrAsStrColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DocumentDateColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CostTypeIdColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KstKtrMethodColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CostProfitMetodColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BookingTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BalanceTypeStrColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MergeIdColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LastChangedUserNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ErrorMessageColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KeyColumn As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
