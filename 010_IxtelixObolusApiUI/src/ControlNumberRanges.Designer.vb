<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlNumberRanges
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
    Me.DataGridView1 = New System.Windows.Forms.DataGridView()
    Me.DescriptionDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.NumberFromDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.NumberToDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.NumberToUseDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.StandartAsString = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.NoteDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.IdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.KeyDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.StandartDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.NumberRangesBindingSource = New System.Windows.Forms.BindingSource(Me.components)
    Me.TxtLabelProvider1 = New Ixtelix.TextTranslation.Component.TxtLabelProvider()
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.NumberRangesBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'DataGridView1
    '
    Me.DataGridView1.AllowUserToAddRows = False
    Me.DataGridView1.AllowUserToDeleteRows = False
    Me.DataGridView1.AllowUserToOrderColumns = True
    Me.DataGridView1.AllowUserToResizeRows = False
    Me.DataGridView1.AutoGenerateColumns = False
    Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
    Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DescriptionDataGridViewTextBoxColumn, Me.NumberFromDataGridViewTextBoxColumn, Me.NumberToDataGridViewTextBoxColumn, Me.NumberToUseDataGridViewTextBoxColumn, Me.StandartAsString, Me.NoteDataGridViewTextBoxColumn, Me.IdDataGridViewTextBoxColumn, Me.KeyDataGridViewTextBoxColumn, Me.StandartDataGridViewTextBoxColumn})
    Me.DataGridView1.DataSource = Me.NumberRangesBindingSource
    Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
    Me.DataGridView1.MultiSelect = False
    Me.DataGridView1.Name = "DataGridView1"
    Me.DataGridView1.ReadOnly = True
    Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DataGridView1.Size = New System.Drawing.Size(461, 214)
    Me.DataGridView1.TabIndex = 0
    '
    'DescriptionDataGridViewTextBoxColumn
    '
    Me.DescriptionDataGridViewTextBoxColumn.DataPropertyName = "Description"
    Me.DescriptionDataGridViewTextBoxColumn.HeaderText = "Bezeichnung"
    Me.DescriptionDataGridViewTextBoxColumn.Name = "DescriptionDataGridViewTextBoxColumn"
    Me.DescriptionDataGridViewTextBoxColumn.ReadOnly = True
    Me.TxtLabelProvider1.SetTxtLabel3(Me.DescriptionDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(155, 2))
    '
    'NumberFromDataGridViewTextBoxColumn
    '
    Me.NumberFromDataGridViewTextBoxColumn.DataPropertyName = "NumberFrom"
    Me.NumberFromDataGridViewTextBoxColumn.HeaderText = "Erster Wert"
    Me.NumberFromDataGridViewTextBoxColumn.Name = "NumberFromDataGridViewTextBoxColumn"
    Me.NumberFromDataGridViewTextBoxColumn.ReadOnly = True
    Me.TxtLabelProvider1.SetTxtLabel3(Me.NumberFromDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(155, 4))
    '
    'NumberToDataGridViewTextBoxColumn
    '
    Me.NumberToDataGridViewTextBoxColumn.DataPropertyName = "NumberTo"
    Me.NumberToDataGridViewTextBoxColumn.HeaderText = "Letzter Wert"
    Me.NumberToDataGridViewTextBoxColumn.Name = "NumberToDataGridViewTextBoxColumn"
    Me.NumberToDataGridViewTextBoxColumn.ReadOnly = True
    Me.TxtLabelProvider1.SetTxtLabel3(Me.NumberToDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(155, 5))
    '
    'NumberToUseDataGridViewTextBoxColumn
    '
    Me.NumberToUseDataGridViewTextBoxColumn.DataPropertyName = "NumberToUse"
    Me.NumberToUseDataGridViewTextBoxColumn.HeaderText = "Nächster verwendeter Wert"
    Me.NumberToUseDataGridViewTextBoxColumn.Name = "NumberToUseDataGridViewTextBoxColumn"
    Me.NumberToUseDataGridViewTextBoxColumn.ReadOnly = True
    Me.TxtLabelProvider1.SetTxtLabel3(Me.NumberToUseDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(155, 6))
    '
    'StandartAsString
    '
    Me.StandartAsString.DataPropertyName = "StandartAsString"
    Me.StandartAsString.HeaderText = "Primärkreis"
    Me.StandartAsString.Name = "StandartAsString"
    Me.StandartAsString.ReadOnly = True
    Me.TxtLabelProvider1.SetTxtLabel3(Me.StandartAsString, New Ixtelix.TextTranslation.Component.TxtLabelKey(155, 7))
    '
    'NoteDataGridViewTextBoxColumn
    '
    Me.NoteDataGridViewTextBoxColumn.DataPropertyName = "Note"
    Me.NoteDataGridViewTextBoxColumn.HeaderText = "Bemerkungen"
    Me.NoteDataGridViewTextBoxColumn.Name = "NoteDataGridViewTextBoxColumn"
    Me.NoteDataGridViewTextBoxColumn.ReadOnly = True
    Me.TxtLabelProvider1.SetTxtLabel3(Me.NoteDataGridViewTextBoxColumn, New Ixtelix.TextTranslation.Component.TxtLabelKey(155, 3))
    '
    'IdDataGridViewTextBoxColumn
    '
    Me.IdDataGridViewTextBoxColumn.DataPropertyName = "Id"
    Me.IdDataGridViewTextBoxColumn.HeaderText = "Id"
    Me.IdDataGridViewTextBoxColumn.Name = "IdDataGridViewTextBoxColumn"
    Me.IdDataGridViewTextBoxColumn.ReadOnly = True
    Me.IdDataGridViewTextBoxColumn.Visible = False
    '
    'KeyDataGridViewTextBoxColumn
    '
    Me.KeyDataGridViewTextBoxColumn.DataPropertyName = "Key"
    Me.KeyDataGridViewTextBoxColumn.HeaderText = "Key"
    Me.KeyDataGridViewTextBoxColumn.Name = "KeyDataGridViewTextBoxColumn"
    Me.KeyDataGridViewTextBoxColumn.ReadOnly = True
    Me.KeyDataGridViewTextBoxColumn.Visible = False
    '
    'StandartDataGridViewTextBoxColumn
    '
    Me.StandartDataGridViewTextBoxColumn.DataPropertyName = "Standard"
    Me.StandartDataGridViewTextBoxColumn.HeaderText = "Standart"
    Me.StandartDataGridViewTextBoxColumn.Name = "StandartDataGridViewTextBoxColumn"
    Me.StandartDataGridViewTextBoxColumn.ReadOnly = True
    Me.StandartDataGridViewTextBoxColumn.Visible = False
    '
    'NumberRangesBindingSource
    '
    Me.NumberRangesBindingSource.DataSource = GetType(NumberRanges)
    '
    'TxtLabelProvider1
    '
    Me.TxtLabelProvider1.ProductNumber = 21
    '
    'ControlNumberRanges
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.DataGridView1)
    Me.Name = "ControlNumberRanges"
    Me.Size = New System.Drawing.Size(461, 214)
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.NumberRangesBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
  Friend WithEvents NumberRangesBindingSource As System.Windows.Forms.BindingSource
  Friend WithEvents DescriptionDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents NumberFromDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents NumberToDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents NumberToUseDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents StandartAsString As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents NoteDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents IdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents KeyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents StandartDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents TxtLabelProvider1 As Ixtelix.TextTranslation.Component.TxtLabelProvider

End Class
