' A user control that lists performance-data types in one grid and shows an editable table of
' per-account entries for the selected type in a second grid. Selecting a type rebinds the entry
' grid to that type's entry table through PrepareDataGridView. Pending edits are committed and
' saved when focus leaves the entry grid and before the type-definition dialog opens. The dialog
' works on the same BindingSource as the type grid, so its changes appear after ResetBindings. A
' flag turns off cell validation while the entry grid is being rebound.
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Api.ObolusService
Imports System.Windows.Forms
Imports Ixtelix.Data
Imports Ixtelix.Utilities
Imports Ixtelix.Core
Imports Ixtelix.TextTranslation
Imports Ixtelix.TextTranslation.GetLabelsMessages

Public Class PerformanceData : Inherits ExtendedUserControl

#Region " Properties "

    Private _pfTypes As Api.PFTypes
    ''' <summary>
    ''' Casts the binding source's data source to PFTypes, or returns Nothing when no data source is
    ''' set; DirectCast throws if the data source is some other type.
    ''' </summary>
    Private ReadOnly Property PFTypes() As Api.PFTypes
        Get
            If _bsPFTypes.DataSource Is Nothing Then
                Return Nothing
            Else
                Return DirectCast(_bsPFTypes.DataSource, Api.PFTypes)
            End If
        End Get
    End Property

    Private _bsPFTypes As New BindingSource
    ''' <summary>
    ''' The getter recreates the binding source if it was set to Nothing. The setter rebinds
    ''' dgvPFType, so the type grid always shows the assigned source.
    ''' </summary>
    Friend Property BindingSource() As BindingSource
        Get
            If _bsPFTypes Is Nothing Then
                _bsPFTypes = New BindingSource
            End If
            Return _bsPFTypes
        End Get
        Set(value As BindingSource)
            _bsPFTypes = value
            If _bsPFTypes Is Nothing Then
                _pfTypes = Nothing
            End If
            dgvPFType.DataSource = _bsPFTypes
        End Set
    End Property

    ''' <summary>
    ''' BindingSource.Current is Nothing when the list is empty, so callers check this for Nothing
    ''' before using it.
    ''' </summary>
    Friend ReadOnly Property CurrentType As Obolus.Api.PFType
        Get
            Return DirectCast(_bsPFTypes.Current, Api.PFType)
        End Get
    End Property

    ''' <summary>
    ''' Cleared while the entry grid is rebound and refocused, so values that were just loaded don't
    ''' trigger numeric or limit messages.
    ''' </summary>
    Private RaiseCellValidating As Boolean = True

#End Region

#Region " Subs / Functions "

    Public Sub New()
        InitializeComponent()
        ' The type grid keeps its designer columns. The entry grid builds its columns from
        ' whatever DataTable is bound to it.
        Me.dgvPFType.AutoGenerateColumns = False
        Me.dgvEntries.AutoGenerateColumns = True

        'Texte laden
        GetLabelsMessages.ProductNumber = 21
        GetLabelsMessages.FileNameSuffix = "pfd"

        With Me
            .cmdDefine.Text = GetLabel(8, 1, .cmdDefine.Text)
            .cmdDeleteAllValues.Text = GetLabel(8, 2, .cmdDeleteAllValues.Text)
            .dgvPFType.Columns("dgvtxtPFName").HeaderText = GetLabel(3, 3, .dgvPFType.Columns("dgvtxtPFName").HeaderText)
            .dgvPFType.Columns("dgvtxtDescription").HeaderText = GetLabel(3, 4, .dgvPFType.Columns("dgvtxtDescription").HeaderText)
        End With
    End Sub

    Private Sub PerformanceData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.dgvEntries.Focus()
    End Sub

    Private Sub cmdDefine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefine.Click

        ' Pending edits are saved first. If saving throws, the cursor is reset and the exception
        ' propagates, so the dialog never opens over unsaved data.
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.UseWaitCursor = True
        Try
            If Not Me.dgvEntries.DataSource Is Nothing Then
                Me.dgvEntries.EndEdit()
                CurrentType.SaveTableWithEntriesForDataGridView()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.UseWaitCursor = False
            Throw
        End Try

        Try
            'Fenster instanzieren
            Using DataTypesList As New DataTypesList
                With DataTypesList
                    ' The dialog edits this control's binding source and starts at the current
                    ' item's position.
                    .BindingSource = _bsPFTypes
                    .BindingSourcePosition = _bsPFTypes.IndexOf(_bsPFTypes.Current)
                    .ViewOnly = Me.ViewOnly
                End With
                'Fenster anzeigen
                DataTypesList.ShowDialog(Me)
            End Using

            ' Refreshes the type grid with whatever the dialog changed. The entry grid is then
            ' rebuilt for the type that is now current, with validation off.
            _bsPFTypes.ResetBindings(False)
            If Not CurrentType Is Nothing Then
                RaiseCellValidating = False
                Me.PrepareDataGridView()
                Me.dgvEntries.Focus()
                RaiseCellValidating = True
            End If
            ' If the dialog left no types, the entry grid is unbound and emptied.
            If _bsPFTypes.Count < 1 Then
                Me.dgvEntries.DataSource = Nothing
                Me.dgvEntries.Rows.Clear()
            End If

        Catch ex As Exception
            ' Errors after the save step are shown as message 18 with the exception text and are
            ' not rethrown.
            GetLabelsMessages.GetMsg(18, ex.Message)
        Finally

            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.UseWaitCursor = False
        End Try
    End Sub

    Private Sub cmdDeleteAllValues_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeleteAllValues.Click
        ' After confirmation through message 22, entries are removed from the last index down, so
        ' RemoveAt never shifts an index still to be visited (with 3 entries: 2, 1, 0). The list
        ' is then saved and the entry table refilled.
        If Not CurrentType Is Nothing Then
            Select Case GetLabelsMessages.GetMsg(22, CurrentType.Name)
                Case DialogResult.Yes
                    Dim entries As PFEntries = Me.CurrentType.PFEntries
                    For i As Integer = entries.Count - 1 To 0 Step -1
                        entries.RemoveAt(i)
                    Next
                    entries.Save(False)
                    CurrentType.FillDataTableForEntries()
            End Select
        End If
    End Sub

    Private Sub dgvPFType_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPFType.DoubleClick
        cmdDefine.PerformClick()
    End Sub
    ''' <summary>
    ''' A new type selection rebinds the entry grid to that type's table. Validation is off while
    ''' focus moves.
    ''' </summary>
    Private Sub dgvPFType_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPFType.SelectionChanged
        RaiseCellValidating = False
        If Not CurrentType Is Nothing Then
            Me.PrepareDataGridView()
        End If
        Me.dgvEntries.Focus()
        RaiseCellValidating = True

    End Sub


    Private Sub dgvEntries_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvEntries.DataError

        ' Shows the grid's conversion or formatting error instead of the default DataGridView
        ' error dialog.
        MessageBox.Show(e.Exception.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    Private Sub dgvEntries_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvEntries.Leave
        Try
            ' Saving on every Leave keeps edits from being lost when focus moves to the type grid
            ' or the Define button. Nothing is saved while the grid is unbound.
            If Not Me.dgvEntries.DataSource Is Nothing Then
                Me.dgvEntries.EndEdit()
                CurrentType.SaveTableWithEntriesForDataGridView()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub dgvEntries_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvEntries.CellValidating

        ' Only cells of type Double are checked, and only when the flag is set and a type is
        ' selected. An empty cell is allowed, which lets a value be cleared.
        If RaiseCellValidating AndAlso
            Me.dgvEntries(e.ColumnIndex, e.RowIndex).ValueType Is GetType(Double) Then

            If Not CurrentType Is Nothing AndAlso
                CStr(e.FormattedValue) <> String.Empty Then

                ' A non-numeric value shows message 11 and cancels validation, so focus stays in
                ' the cell.
                If Not IsNumeric(e.FormattedValue) Then
                    GetLabelsMessages.GetMsg(11)
                    e.Cancel = True
                    Exit Sub
                End If

                ' Limit messages only warn, because e.Cancel is not set. With LowerLimit 0 and
                ' Limit 100, entering 120 shows message 27 and the value is kept.
                If CurrentType.Limits Then
                    If CDbl(e.FormattedValue) < CurrentType.LowerLimit Then
                        GetLabelsMessages.GetMsg(26)
                    End If
                    If CDbl(e.FormattedValue) > CurrentType.Limit Then
                        GetLabelsMessages.GetMsg(27)
                    End If

                End If
            End If

        End If

    End Sub


    Private Sub dgvEntries_SelectionChanged(sender As Object, e As EventArgs) Handles dgvEntries.SelectionChanged
        Try
            ' When the first selected cell lies in column 1 or 2, the cell in column 3 of the same
            ' row is selected. Column 3 is the first column PrepareDataGridView sizes as a value
            ' column. This needs more than three columns.
            If Me.dgvEntries.SelectedCells.Count > 0 AndAlso
                Me.dgvEntries.ColumnCount > 3 AndAlso
                Me.dgvEntries.RowCount > 0 AndAlso
                (Me.dgvEntries.SelectedCells(0).ColumnIndex = 1 Or
                 Me.dgvEntries.SelectedCells(0).ColumnIndex = 2) Then
                Me.dgvEntries(3, Me.dgvEntries.SelectedCells(0).RowIndex).Selected = True
            End If

        Catch
            Throw
        End Try
    End Sub

    Private Sub dgvEntries_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEntries.CellClick
        ' Only column 0 counts, and header clicks are skipped because they have row index -1.
        ' Message 23 asks for confirmation, showing the account id, account name and type name.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            Select Case GetLabelsMessages.GetMsg(23, Me.dgvEntries.CurrentRow.Cells("dgvtxtAccountId").Value.ToString,
                                                    Me.dgvEntries.CurrentRow.Cells("dgvtxtAccountName").Value.ToString,
                                                    Me.CurrentType.Name)
                Case DialogResult.Yes
                    Dim currentRow As DataGridViewRow = Me.dgvEntries.Rows(e.RowIndex)
                    Dim i As Integer
                    ' Every entry whose account id matches the row's account is removed, iterating
                    ' backwards. The list is then saved, the table refilled and the row index
                    ' reported through DeleteAllValuesFromRow.
                    For i = Me.CurrentType.PFEntries.Count - 1 To 0 Step -1
                        If Me.CurrentType.PFEntries.Item(i).Account.Id = currentRow.Cells("dgvtxtAccountId").Value.ToString() Then
                            Me.CurrentType.PFEntries.RemoveAt(i)
                        End If
                    Next
                    With Me.CurrentType
                        .PFEntries.Save(False)
                        .FillDataTableForEntries()
                    End With
                    RaiseEvent DeleteAllValuesFromRow(e.RowIndex)
            End Select
        End If
    End Sub


    Private Sub dgvEntries_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvEntries.KeyDown
        If dgvEntries.CurrentCell Is Nothing Then
            Exit Sub
        End If
        ' Enter in column 0 runs the same confirmed per-account delete as clicking that column.
        If e.KeyCode = Keys.Enter Then
            ' If cell in first column then delete row
            If dgvEntries.CurrentCell.ColumnIndex = 0 AndAlso
                GetLabelsMessages.GetMsg(23, Me.dgvEntries.CurrentRow.Cells("dgvtxtAccountId").Value.ToString,
                                                    Me.dgvEntries.CurrentRow.Cells("dgvtxtAccountName").Value.ToString,
                                                    Me.CurrentType.Name) = DialogResult.Yes Then
                Dim currentRow As DataGridViewRow = Me.dgvEntries.Rows(dgvEntries.CurrentCell.RowIndex)
                Dim i As Integer
                For i = Me.CurrentType.PFEntries.Count - 1 To 0 Step -1
                    If Me.CurrentType.PFEntries.Item(i).Account.Id = currentRow.Cells("dgvtxtAccountId").Value.ToString() Then
                        Me.CurrentType.PFEntries.RemoveAt(i)
                    End If
                Next
                With Me.CurrentType
                    .PFEntries.Save(False)
                    .FillDataTableForEntries()
                End With
                RaiseEvent DeleteAllValuesFromRow(dgvEntries.CurrentCell.RowIndex)
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Delete AndAlso dgvEntries.CurrentCell.ColumnIndex >= 3 AndAlso Not Me.ViewOnly Then
            ' If cell in value-column erase it
            dgvEntries.CurrentCell.Value = DBNull.Value
            Exit Sub
        ElseIf e.KeyCode = Keys.Back AndAlso dgvEntries.CurrentCell.ColumnIndex >= 3 AndAlso Not Me.ViewOnly Then
            ' If cell back and delete value
            dgvEntries.CurrentCell.Value = DBNull.Value
            dgvEntries.BeginEdit(False)
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Runs only when a type is selected and the entry grid already has columns. After binding, it
    ''' sets localized headers, moves the delete column to the last display position, hides that
    ''' column in view-only mode, and sizes columns: account id 100, account name 150, and 90 for
    ''' each column from index 3.
    ''' </summary>
    Private Sub PrepareDataGridView()
        'Get data for grid
        If Not CurrentType Is Nothing AndAlso
             Me.dgvEntries.ColumnCount <> 0 Then
            System.Windows.Forms.Application.UseWaitCursor = True
            Me.dgvEntries.DataSource = CurrentType.DataTableForEntries
            Me.dgvEntries.Columns("dgvtxtAccountId").HeaderText = GetLabel(10, 1, "Konto-Nr")
            Me.dgvEntries.Columns("dgvtxtAccountName").HeaderText = GetLabel(10, 2, "Bezeichnung")
            If Me.dgvEntries.Columns("dgvcmdDelete") IsNot Nothing Then
                Me.dgvEntries.Columns("dgvcmdDelete").DisplayIndex = Me.dgvEntries.ColumnCount - 1
                If Me.ViewOnly Then
                    Me.dgvEntries.Columns("dgvcmdDelete").Visible = False
                End If
            End If
            Me.dgvEntries.Columns("dgvtxtAccountId").Width = 100
            Me.dgvEntries.Columns("dgvtxtAccountName").Width = 150
            For i As Integer = 3 To Me.dgvEntries.ColumnCount - 1
                Me.dgvEntries.Columns(i).Width = 90
            Next
            System.Windows.Forms.Application.UseWaitCursor = False
        End If
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised after all entries for an account were deleted, carrying the grid row index involved.
    ''' </summary>
    Public Event DeleteAllValuesFromRow(ByVal rowIndex As Integer)

#End Region

End Class
