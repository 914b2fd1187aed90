' A Windows Forms dialog for editing one PFType item held in a BindingSource that the caller
' supplies. Setting BindingSource builds a child source for the item's assignable accounts and
' binds the controls. Load and Shown set up view-only mode, the Save button state and focus, and
' the text boxes check the limit values as the user leaves them. Save stores the accounts and then
' the type before closing, while FormClosing either asks through SaveMessage or rolls back pending
' edits, depending on the SaveClick flag.
Imports Ixtelix.Obolus.Api
Imports System.ComponentModel
Imports Ixtelix.Data
Imports Ixtelix.Core
Imports Ixtelix.TextTranslation
Imports Ixtelix.Utilities

Public Class DataType

#Region "Properties and Fields"
    Private _pfTypes As PFTypes

    ''' <summary>
    ''' Holds the edited collection; the caller normally replaces it through the BindingSource
    ''' setter.
    ''' </summary>
    Private _bsPFTypes As New BindingSource
    ''' <summary>
    ''' Child source over AllAccountsForAssignment, created only in the BindingSource setter.
    ''' </summary>
    Private _bsAccounts As BindingSource
    ''' <summary>
    ''' Combo index on entering cboPeriod, restored when a period change is refused.
    ''' </summary>
    Private currentPeriod As Integer
    ''' <summary>
    ''' True only after cmdSave_Click saved successfully; decides how FormClosing treats pending
    ''' changes.
    ''' </summary>
    Private SaveClick As Boolean
    ''' <summary>
    ''' Must be set before the form loads to have any effect, since only DataType_Load reads it.
    ''' </summary>
    Private _viewOnly As Boolean = False
#End Region

#Region "Constructors"
    Public Sub New()

        MyBase.New()
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Icon = HelpFunc.GetWindowIcon()

        ' These shared GetLabelsMessages settings are set before the label lookups below; each
        ' lookup also gets the designer text of the control.
        GetLabelsMessages.ProductNumber = 21
        GetLabelsMessages.FileNameSuffix = "pfd"

        ' Form
        Text = GetLabelsMessages.GetLabel(3, LabelDataType.Text, Text)
        ' Controls
        lblName.Text = GetLabelsMessages.GetLabel(3, LabelDataType.Name, lblName.Text)
        lblPeriod.Text = GetLabelsMessages.GetLabel(3, LabelDataType.Period, lblPeriod.Text)
        chbxLimits.Text = GetLabelsMessages.GetLabel(7, ChkBxFirstImp.SetLimits, chbxLimits.Text)
        lblLowerLimit.Text = GetLabelsMessages.GetLabel(3, LabelDataType.DownerLimit, lblLowerLimit.Text)
        lblLimit.Text = GetLabelsMessages.GetLabel(3, LabelDataType.UpperLimit, lblLimit.Text)
        lblDescript.Text = GetLabelsMessages.GetLabel(3, LabelDataType.Description, lblDescript.Text)
        cmdSave.Text = GetLabelsMessages.GetLabel(11, LabelCmd.Save, cmdSave.Text)
        cmdCancel.Text = GetLabelsMessages.GetLabel(11, LabelCmd.Cancel, cmdCancel.Text)
        ' Columns come from the designer, so their headers can be translated by name here.
        dgvAccounts.AutoGenerateColumns = False
        dgvAccounts.Columns(dgvtxtID.Name).HeaderText = GetLabelsMessages.GetLabel(10, AccountsView.ID, dgvAccounts.Columns(dgvtxtID.Name).HeaderText)
        dgvAccounts.Columns(dgvtxtName.Name).HeaderText = GetLabelsMessages.GetLabel(10, AccountsView.Name, dgvAccounts.Columns(dgvtxtName.Name).HeaderText)
        dgvAccounts.Columns(dgvtxtType.Name).HeaderText = GetLabelsMessages.GetLabel(10, AccountsView.Type, dgvAccounts.Columns(dgvtxtType.Name).HeaderText)
        dgvAccounts.Columns(dgvtxtSubType.Name).HeaderText = GetLabelsMessages.GetLabel(10, AccountsView.SubType, dgvAccounts.Columns(dgvtxtSubType.Name).HeaderText)
        dgvAccounts.Columns(dgvtxtCostCenterManager.Name).HeaderText = GetLabelsMessages.GetLabel(10, AccountsView.CostCenter, dgvAccounts.Columns(dgvtxtCostCenterManager.Name).HeaderText)

    End Sub
#End Region

#Region "Data Binding"
    Private ReadOnly Property PFTypes() As PFTypes
        Get
            ' Returns Nothing while no data source is set; SaveMessage uses this to save the whole
            ' collection.
            Return If(_bsPFTypes.DataSource Is Nothing, Nothing, CType(_bsPFTypes.DataSource, PFTypes))
        End Get
    End Property

    Friend Property BindingSource() As BindingSource
        Get
            ' Created on first access if missing, so callers always get a source.
            If _bsPFTypes Is Nothing Then _bsPFTypes = New BindingSource
            Return _bsPFTypes
        End Get
        Set(ByVal value As BindingSource)

            ' AddDataBindings runs only after _bsAccounts exists, because it assigns that source
            ' to the grid; a Nothing value clears state and skips binding.
            _bsPFTypes = value
            If _bsPFTypes Is Nothing Then
                _pfTypes = Nothing
                _bsAccounts.Dispose()
                Exit Property
            Else
                ' Chained on the parent source, so the grid follows whichever PFType is current.
                _bsAccounts = New BindingSource(_bsPFTypes, "AllAccountsForAssignment")
            End If
            AddDataBindings()
        End Set
    End Property

    Friend ReadOnly Property CurrentType() As PFType
        Get
            ' Nothing when the source has no current item.
            Return CType(_bsPFTypes.Current, PFType)
        End Get
    End Property

    Public Property ViewOnly() As Boolean
        Get
            Return _viewOnly
        End Get
        Set(ByVal value As Boolean)
            _viewOnly = value
        End Set
    End Property
#End Region

#Region "Workform events and event handlers"
    Private Sub DataType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If ViewOnly Then
            Utilities.HelpFunc.ViewOnly(Me.Controls)
        End If
        SaveClick = False
        ' Bindings have already filled txtName here, so an existing item with a name starts with
        ' Save enabled.
        If txtName.Text = "" Then
            cmdSave.Enabled = False
        Else
            cmdSave.Enabled = True
        End If
    End Sub

    Private Sub DataType_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        System.Windows.Forms.Application.UseWaitCursor = False
        txtName.Focus()
    End Sub

    Private Sub DataType_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.FormClosing
        Try
            ' After a successful Save click the flag is set, so remaining changes go to
            ' SaveMessage, which may cancel the close; any other close rolls back the edit and
            ' refreshes the bound controls.
            If CurrentType.HasChanges Then
                If SaveClick Then
                    SaveMessage(sender, e)
                Else
                    _bsPFTypes.CancelEdit()
                    _bsPFTypes.ResetBindings(False)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            ' Accounts are saved before the type; if either call throws, SaveClick stays False and
            ' the form stays open.
            CurrentType.PFTypeAccounts.Save(False)
            CurrentType.Save(False)
            SaveClick = True
            Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SaveClick = False
        Me.Close()
    End Sub

    Private Sub txtLowerLimit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLowerLimit.Leave
        ' Empty input is allowed; anything non-numeric is cleared and focus returns to the box.
        If ((txtLowerLimit.Text <> "") And Not IsNumeric(txtLowerLimit.Text)) Then
            GetLabelsMessages.GetMsg(11)
            txtLowerLimit.Clear()
            txtLowerLimit.Focus()
        End If
    End Sub

    Private Sub txtLimit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLimit.GotFocus
        ' Clears a shown 0 so the user can type a fresh upper limit.
        If txtLimit.Text = "0" Then
            txtLimit.Clear()
        End If
    End Sub

    Private Sub txtLimit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLimit.Leave
        If ((txtLimit.Text <> "0") AndAlso (txtLimit.Text <> "")) And Not IsNumeric(txtLimit.Text) Then
            GetLabelsMessages.GetMsg(11)
            txtLimit.Clear()
            txtLimit.Focus()
        ElseIf txtLimit.Text <> "" AndAlso txtLowerLimit.Text <> "" Then
            ' Upper limit may not fall below the lower one: lower 10 and upper 5 reset the upper
            ' to 11 and return focus.
            If CInt(txtLimit.Text) < CInt(txtLowerLimit.Text) Then
                GetLabelsMessages.GetMsg(12)
                txtLimit.Text = (CInt(txtLowerLimit.Text) + 1).ToString
                txtLimit.Focus()
            End If
        End If
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Save needs both a name and a selected period; with a name but no period the button state
        ' is left as it is.
        If txtName.Text = "" Then
            cmdSave.Enabled = False
        Else
            If cboPeriod.SelectedIndex <> -1 Then
                cmdSave.Enabled = True
            End If

        End If
    End Sub

    Private Sub cboPeriod_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Enter
        ' Saved so the selection can be put back if the user declines losing entries.
        currentPeriod = cboPeriod.SelectedIndex
    End Sub

    Private Sub cboPeriod_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.SelectionChangeCommitted
        ' The index is shifted by one to match the enum value, e.g. SelectedIndex 0 is passed as
        ' Periodicity 1.
        Dim pfEntriesToRemove As PFEntries = CurrentType.CheckIfExcessEntriesExist(CType(cboPeriod.SelectedIndex + 1, Periodicity), CType(BindingSource.Current, PFType))

        If pfEntriesToRemove.Count > 0 Then
            Dim result As DialogResult = MessageBox.Show(GetLabelsMessages.GetLabel(3, LabelDataType.ChangePeriodInfo1, "Wenn sie die Periodizität ändern, gehen ") &
                                       " " & GetLabelsMessages.GetLabel(3, LabelDataType.ChangePeriodInfo2, "eingegebene Werte verloren. Wollen Sie ") &
                                       " " & GetLabelsMessages.GetLabel(3, LabelDataType.ChangePeriodInfo3, "fortfahren?"), GetLabelsMessages.GetLabel(3, LabelDataType.ChangePeriodInfoCaption, "Werte löschen?"), MessageBoxButtons.YesNoCancel)
            If result = DialogResult.Yes Then
                CurrentType.RemoveExcessEntries(pfEntriesToRemove)
            ElseIf result = DialogResult.No Or result = DialogResult.Cancel Then
                ' No and Cancel both keep the old period and its entries.
                cboPeriod.SelectedIndex = currentPeriod
            End If
        End If

        ' Same Save rule as txtName_TextChanged, re-checked after the period may have been reset.
        If txtName.Text = "" Then
            cmdSave.Enabled = False
        Else
            If cboPeriod.SelectedIndex <> -1 Then
                cmdSave.Enabled = True
            End If
        End If
    End Sub

    Private Sub chbxLimits_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbxLimits.CheckedChanged
        If chbxLimits.Checked = True Then
            txtLowerLimit.Enabled = True
            txtLimit.Enabled = True
        Else
            txtLowerLimit.Enabled = False
            txtLimit.Enabled = False
        End If
    End Sub

    Private Sub dgvAccounts_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvAccounts.DataError
        MessageBox.Show(e.Exception.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Yes validates and saves and closes with OK, No drops the pending edit, and Cancel keeps the
    ''' form open.
    ''' </summary>
    Private Sub SaveMessage(sender As Object, e As CancelEventArgs)
        Dim result As DialogResult = GetLabelsMessages.GetMsg(13)
        If result = DialogResult.Cancel Then
            e.Cancel = True
        ElseIf result = DialogResult.Yes Then
            Try
                ' A non-empty Error on the item is turned into an exception, so the catch shows it
                ' and the close is cancelled.
                If CurrentType.Error <> String.Empty Then
                    Throw New InvalidOperationException(CurrentType.Error)
                End If
                ' Commits control values into the item before the whole collection is saved.
                _bsPFTypes.EndEdit()
                PFTypes.Save(False)
                ' Tells the caller the dialog ended with a save.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                GetLabelsMessages.GetMsg(2, ex.Message)   'Message 2
                e.Cancel = True
            End Try
        ElseIf result = DialogResult.No Then
            _bsPFTypes.CancelEdit()
        End If
    End Sub
#End Region

#Region "Data Binding"
    Private Sub AddDataBindings()
        Dim pfPeriods As New List(Of CboItem)

        'Liste der Periodizitäten im ComboBox zusammenstellen
        Dim pfPeriodicities() As Periodicity = CType([Enum].GetValues(GetType(Periodicity)), Periodicity())
        ' The description array is then resized to the enum count and each entry replaced by its
        ' translated label.
        Dim pfPeriodicityLabels() As String = Ixtelix.Core.HelperFunctions.GetEnumDescriptions(GetType(Periodicity))
        For i As Integer = 0 To pfPeriodicities.Length - 1
            ReDim Preserve pfPeriodicityLabels(i)
            pfPeriodicityLabels(i) = EnumTranslation.GetPeriodicityLabel(pfPeriodicities(i))
        Next
        ' Only enum positions 1 to 4 are offered, so position 0 never appears; an enum with five
        ' values shows its second to fifth.
        For i As Integer = 1 To 4
            pfPeriods.Add(New CboItem(pfPeriodicities(i), pfPeriodicityLabels(i)))
        Next
        ' The list and its members are set before SelectedValue is bound, so Period matches
        ' against the Value member.
        cboPeriod.DataSource = pfPeriods
        cboPeriod.DisplayMember = "Name"
        cboPeriod.ValueMember = "Value"

        ' Aufbau der Datenbindung

        txtName.DataBindings.Add("Text", _bsPFTypes, "Name")
        cboPeriod.DataBindings.Add("SelectedValue", _bsPFTypes, "Period")
        txtDecript.DataBindings.Add("Text", _bsPFTypes, "Description")
        chbxLimits.DataBindings.Add("Checked", _bsPFTypes, "Limits")
        txtLowerLimit.DataBindings.Add("Text", _bsPFTypes, "LowerLimit")
        txtLimit.DataBindings.Add("Text", _bsPFTypes, "Limit")
        ' Rows show the accounts of the current type through the chained source.
        dgvAccounts.DataSource = _bsAccounts
    End Sub

#End Region
End Class
