<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseCtrlDiffDefinition
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvDiff = New System.Windows.Forms.DataGridView()
        Me.CboPosItemsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.CboItemsBindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.CboItemsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DiffDefinitionsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.colActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colCaption = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPosition = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colDiff = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colColumnFrom = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colColumnTo = New System.Windows.Forms.DataGridViewComboBoxColumn()
        CType(Me.dgvDiff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboPosItemsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboItemsBindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboItemsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DiffDefinitionsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvDiff
        '
        Me.dgvDiff.AllowUserToAddRows = False
        Me.dgvDiff.AllowUserToDeleteRows = False
        Me.dgvDiff.AllowUserToResizeRows = False
        Me.dgvDiff.BackgroundColor = System.Drawing.Color.White
        Me.dgvDiff.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvDiff.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvDiff.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colActive, Me.colCaption, Me.colPosition, Me.colDiff, Me.colColumnFrom, Me.colColumnTo})
        Me.dgvDiff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDiff.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDiff.GridColor = System.Drawing.SystemColors.Control
        Me.dgvDiff.Location = New System.Drawing.Point(0, 0)
        Me.dgvDiff.MultiSelect = False
        Me.dgvDiff.Name = "dgvDiff"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDiff.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDiff.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDiff.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDiff.ShowEditingIcon = False
        Me.dgvDiff.Size = New System.Drawing.Size(360, 169)
        Me.dgvDiff.TabIndex = 0
        '
        'CboPosItemsBindingSource
        '
        Me.CboPosItemsBindingSource.DataSource = GetType(Ixtelix.Core.CboItems)
        '
        'CboItemsBindingSource1
        '
        Me.CboItemsBindingSource1.DataSource = GetType(Ixtelix.Core.CboItems)
        '
        'CboItemsBindingSource
        '
        Me.CboItemsBindingSource.DataSource = GetType(Ixtelix.Core.CboItems)
        '
        'DiffDefinitionsBindingSource
        '
        Me.DiffDefinitionsBindingSource.DataSource = GetType(Ixtelix.Obolus.Controls.DiffDefinitions)
        '
        'colActive
        '
        Me.colActive.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colActive.DataPropertyName = "Active"
        Me.colActive.HeaderText = ""
        Me.colActive.MinimumWidth = 20
        Me.colActive.Name = "colActive"
        Me.colActive.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colActive.ToolTipText = "Check box if you want to use this diff in the report"
        Me.colActive.Width = 20
        '
        'colCaption
        '
        Me.colCaption.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colCaption.DataPropertyName = "Caption"
        Me.colCaption.FillWeight = 45.0!
        Me.colCaption.HeaderText = "Caption"
        Me.colCaption.MinimumWidth = 40
        Me.colCaption.Name = "colCaption"
        '
        'colPosition
        '
        Me.colPosition.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPosition.DataPropertyName = "Position"
        Me.colPosition.DataSource = Me.CboPosItemsBindingSource
        DataGridViewCellStyle2.Format = "N0"
        Me.colPosition.DefaultCellStyle = DataGridViewCellStyle2
        Me.colPosition.DisplayMember = "Name"
        Me.colPosition.DropDownWidth = 100
        Me.colPosition.FillWeight = 15.0!
        Me.colPosition.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colPosition.HeaderText = "Pos"
        Me.colPosition.MinimumWidth = 35
        Me.colPosition.Name = "colPosition"
        Me.colPosition.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colPosition.ToolTipText = "The column position in the report"
        Me.colPosition.ValueMember = "Value"
        '
        'colDiff
        '
        Me.colDiff.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDiff.DataPropertyName = "DiffType"
        Me.colDiff.DataSource = Me.CboItemsBindingSource1
        Me.colDiff.DisplayMember = "Name"
        Me.colDiff.DropDownWidth = 100
        Me.colDiff.FillWeight = 20.0!
        Me.colDiff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colDiff.HeaderText = "Diff"
        Me.colDiff.MinimumWidth = 45
        Me.colDiff.Name = "colDiff"
        Me.colDiff.ValueMember = "Value"
        '
        'colColumnFrom
        '
        Me.colColumnFrom.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colColumnFrom.DataPropertyName = "ColumnFrom"
        Me.colColumnFrom.DataSource = Me.CboItemsBindingSource
        Me.colColumnFrom.DisplayMember = "Name"
        Me.colColumnFrom.DropDownWidth = 200
        Me.colColumnFrom.FillWeight = 10.0!
        Me.colColumnFrom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colColumnFrom.HeaderText = "From"
        Me.colColumnFrom.MaxDropDownItems = 100
        Me.colColumnFrom.MinimumWidth = 35
        Me.colColumnFrom.Name = "colColumnFrom"
        Me.colColumnFrom.ToolTipText = "The column number which will be the first in the calculation"
        Me.colColumnFrom.ValueMember = "Value"
        '
        'colColumnTo
        '
        Me.colColumnTo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colColumnTo.DataPropertyName = "ColumnTo"
        Me.colColumnTo.DataSource = Me.CboItemsBindingSource
        Me.colColumnTo.DisplayMember = "Name"
        Me.colColumnTo.DropDownWidth = 200
        Me.colColumnTo.FillWeight = 10.0!
        Me.colColumnTo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colColumnTo.HeaderText = "To"
        Me.colColumnTo.MaxDropDownItems = 100
        Me.colColumnTo.MinimumWidth = 35
        Me.colColumnTo.Name = "colColumnTo"
        Me.colColumnTo.ToolTipText = "The column number which will be the last in the calculation"
        Me.colColumnTo.ValueMember = "Value"
        '
        'BaseCtrlDiffDefinition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgvDiff)
        Me.Name = "BaseCtrlDiffDefinition"
        Me.Size = New System.Drawing.Size(360, 169)
        CType(Me.dgvDiff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboPosItemsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboItemsBindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboItemsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DiffDefinitionsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents dgvDiff As DataGridView
    Private WithEvents CboItemsBindingSource1 As BindingSource
    Private WithEvents CboPosItemsBindingSource As BindingSource
    Private WithEvents DiffDefinitionsBindingSource As BindingSource
    Protected WithEvents CboItemsBindingSource As BindingSource
    Friend WithEvents colActive As DataGridViewCheckBoxColumn
    Friend WithEvents colCaption As DataGridViewTextBoxColumn
    Friend WithEvents colPosition As DataGridViewComboBoxColumn
    Friend WithEvents colDiff As DataGridViewComboBoxColumn
    Friend WithEvents colColumnFrom As DataGridViewComboBoxColumn
    Friend WithEvents colColumnTo As DataGridViewComboBoxColumn
End Class
