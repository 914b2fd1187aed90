<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataTypesList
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
        Me.dgvPFTypes = New System.Windows.Forms.DataGridView
        Me.dgvtxtName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtPeriod = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtDescription = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblAccounts = New System.Windows.Forms.Label
        Me.dgvAccounts = New System.Windows.Forms.DataGridView
        Me.dgvtxtAccountId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtAccountName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvtxtAccountType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmdNew = New Ixtelix.Utilities.ExtendedButton
        Me.cmdEdit = New Ixtelix.Utilities.ExtendedButton
        Me.cmdDelete = New Ixtelix.Utilities.ExtendedButton
        Me.cmdClose = New Ixtelix.Utilities.ExtendedButton
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver
        CType(Me.dgvPFTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvPFTypes
        '
        Me.dgvPFTypes.AllowUserToAddRows = False
        Me.dgvPFTypes.AllowUserToDeleteRows = False
        Me.dgvPFTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPFTypes.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvPFTypes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvtxtName, Me.dgvtxtPeriod, Me.dgvtxtDescription})
        Me.dgvPFTypes.Location = New System.Drawing.Point(12, 12)
        Me.dgvPFTypes.MultiSelect = False
        Me.dgvPFTypes.Name = "dgvPFTypes"
        Me.dgvPFTypes.ReadOnly = True
        Me.dgvPFTypes.RowHeadersVisible = False
        Me.dgvPFTypes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPFTypes.Size = New System.Drawing.Size(576, 210)
        Me.dgvPFTypes.TabIndex = 0
        '
        'dgvtxtName
        '
        Me.dgvtxtName.DataPropertyName = "Name"
        Me.dgvtxtName.HeaderText = "Bezeichnung"
        Me.dgvtxtName.Name = "dgvtxtName"
        Me.dgvtxtName.ReadOnly = True
        Me.dgvtxtName.Width = 170
        '
        'dgvtxtPeriod
        '
        Me.dgvtxtPeriod.DataPropertyName = "PeriodToString"
        Me.dgvtxtPeriod.HeaderText = "Periodizität"
        Me.dgvtxtPeriod.Name = "dgvtxtPeriod"
        Me.dgvtxtPeriod.ReadOnly = True
        Me.dgvtxtPeriod.Width = 110
        '
        'dgvtxtDescription
        '
        Me.dgvtxtDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvtxtDescription.DataPropertyName = "Description"
        Me.dgvtxtDescription.HeaderText = "Beschreibung"
        Me.dgvtxtDescription.Name = "dgvtxtDescription"
        Me.dgvtxtDescription.ReadOnly = True
        '
        'lblAccounts
        '
        Me.lblAccounts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAccounts.AutoSize = True
        Me.lblAccounts.Location = New System.Drawing.Point(12, 230)
        Me.lblAccounts.Name = "lblAccounts"
        Me.lblAccounts.Size = New System.Drawing.Size(100, 13)
        Me.lblAccounts.TabIndex = 1
        Me.lblAccounts.Text = "Zugeordnete Konten"
        '
        'dgvAccounts
        '
        Me.dgvAccounts.AllowUserToAddRows = False
        Me.dgvAccounts.AllowUserToDeleteRows = False
        Me.dgvAccounts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAccounts.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvAccounts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvtxtAccountId, Me.dgvtxtAccountName, Me.dgvtxtAccountType})
        Me.dgvAccounts.Location = New System.Drawing.Point(12, 248)
        Me.dgvAccounts.MultiSelect = False
        Me.dgvAccounts.Name = "dgvAccounts"
        Me.dgvAccounts.ReadOnly = True
        Me.dgvAccounts.RowHeadersVisible = False
        Me.dgvAccounts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAccounts.Size = New System.Drawing.Size(576, 130)
        Me.dgvAccounts.TabIndex = 2
        Me.dgvAccounts.TabStop = False
        '
        'dgvtxtAccountId
        '
        Me.dgvtxtAccountId.DataPropertyName = "Id"
        Me.dgvtxtAccountId.HeaderText = "Konto-Nr."
        Me.dgvtxtAccountId.Name = "dgvtxtAccountId"
        Me.dgvtxtAccountId.ReadOnly = True
        Me.dgvtxtAccountId.Width = 80
        '
        'dgvtxtAccountName
        '
        Me.dgvtxtAccountName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvtxtAccountName.DataPropertyName = "Name"
        Me.dgvtxtAccountName.HeaderText = "Bezeichnung"
        Me.dgvtxtAccountName.Name = "dgvtxtAccountName"
        Me.dgvtxtAccountName.ReadOnly = True
        '
        'dgvtxtAccountType
        '
        Me.dgvtxtAccountType.DataPropertyName = "TypeAsText"
        Me.dgvtxtAccountType.HeaderText = "Kontotyp"
        Me.dgvtxtAccountType.Name = "dgvtxtAccountType"
        Me.dgvtxtAccountType.ReadOnly = True
        Me.dgvtxtAccountType.Width = 110
        '
        'cmdNew
        '
        Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdNew.Location = New System.Drawing.Point(12, 387)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(75, 23)
        Me.cmdNew.TabIndex = 3
        Me.cmdNew.Text = "Neu"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEdit.Location = New System.Drawing.Point(93, 387)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.NotDisable = True
        Me.cmdEdit.Size = New System.Drawing.Size(75, 23)
        Me.cmdEdit.TabIndex = 4
        Me.cmdEdit.Text = "Bearbeiten"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Location = New System.Drawing.Point(174, 387)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "Löschen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(513, 387)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.NotDisable = True
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "Schliessen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'DataTypesList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(600, 422)
        Me.Controls.Add(Me.dgvPFTypes)
        Me.Controls.Add(Me.lblAccounts)
        Me.Controls.Add(Me.dgvAccounts)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdClose)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "DataTypesList"
        Me.Text = "Leistungstypen"
        CType(Me.dgvPFTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents dgvPFTypes As System.Windows.Forms.DataGridView
    Private WithEvents dgvtxtName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtPeriod As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents lblAccounts As System.Windows.Forms.Label
    Friend WithEvents dgvAccounts As System.Windows.Forms.DataGridView
    Private WithEvents dgvtxtAccountId As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtAccountName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvtxtAccountType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdNew As Ixtelix.Utilities.ExtendedButton
    Friend WithEvents cmdEdit As Ixtelix.Utilities.ExtendedButton
    Friend WithEvents cmdDelete As Ixtelix.Utilities.ExtendedButton
    Private WithEvents cmdClose As Ixtelix.Utilities.ExtendedButton
    Private WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver
End Class
