Imports Ixtelix.Core
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Api
Imports Ixtelix.TextTranslation
Imports Ixtelix.Utilities
Imports System.ComponentModel

''' <summary>
''' Control that shows and allows the user to edit one <see cref="Account"/> of a <see cref="Accounts"/> collection
''' that is defined by the <see cref="BindingSource"/>.
''' </summary>
Public Class AccountData : Inherits ExtendedUserControl

  ''' <summary>
  ''' Initializes a new instance of the <see cref="AccountData"/> class.
  ''' </summary>
  Public Sub New()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()
    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    GetLabelsMessages.ProductNumber = 21
    ' Set before Load, which fetches all label texts through GetLabelsMessages.
    GetLabelsMessages.FileNameSuffix = "pfd"
    ' The host is told the initial default buttons through these events.
    _cancelButton = cmdCancel
    OnCancelButtonChanged()
    _acceptButton = cmdEditOrSave
    OnAcceptButtonChanged()
  End Sub

#Region "Properties"

#Region "Control Properties"

  ''' <summary>
  ''' Gets or sets the <see cref="Accounts"/> that are shown by this control.
  ''' </summary>
  <Browsable(False)>
  <Bindable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Friend Property Accounts() As Accounts
    Get
      If _bs Is Nothing Then
        Return Nothing
      ElseIf _bs.DataSource Is Nothing Then
        Return Nothing
      Else
        Return CType(_bs.DataSource, Accounts)
      End If
    End Get
    Set(value As Accounts)
      _allAccounts = value
      ' A Nothing value disposes the BindingSource but leaves the reference in _bs.
      If _allAccounts Is Nothing Then
        _bs.Dispose()
        Exit Property
      End If
      ' The new BindingSource replaces _bs, and WithEvents moves the CurrentChanged and
      ' DataSourceChanged handlers to it. Controls are bound only through the BindingSource
      ' setter.
      _bs = New BindingSource(_allAccounts, Nothing)
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the <see cref="BindingSource"/> that holds the <see cref="CurrentAccount"/>
  ''' of this control.
  ''' </summary>
  ''' <value>
  ''' The <see cref="BindingSource"/>.
  ''' </value>
  <Browsable(False)>
  <Bindable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property BindingSource() As BindingSource
    Get
      ' Created on first access, so callers always get an instance.
      If _bs Is Nothing Then _bs = New BindingSource
      Return _bs
    End Get
    Set(value As BindingSource)
      _bs = value
      ' Clearing the source also clears the bound controls, so no stale values remain shown.
      If _bs Is Nothing Then
        RemoveBindings()
        _allAccounts = Nothing
        Exit Property
      End If
      _allAccounts = _bs.DataSource
      AddDataBindings()
    End Set
  End Property

  ''' <summary>
  ''' Gets the <see cref="Account"/> that is currently selected in the <see cref="BindingSource"/>.
  ''' </summary>
  <Browsable(False)>
  <Bindable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Friend ReadOnly Property CurrentAccount() As Account
    Get
      If _bs Is Nothing Then
        Return Nothing
      ElseIf _bs.DataSource Is Nothing Then
        Return Nothing
      Else
        Return CType(_bs.Current, Account)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Gets or sets the <see cref="CostCenterManagers"/> used to display KSF leaders.
  ''' </summary>
  ''' <value>
  ''' The <see cref="CostCenterManagers"/>.
  ''' </value>
  <Browsable(False)>
  <Bindable(True)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Friend Property CostCenterManagers() As CostCenterManagers
    Get
      Return _costCenterManager
    End Get
    Set(value As CostCenterManagers)
      _costCenterManager = value
    End Set
  End Property
  ''' <summary>
  ''' Gets or sets the <see cref="Methods"/> used to display <see cref="Method"/>s.
  ''' </summary>
  ''' <value>
  ''' The <see cref="Methods"/>.
  ''' </value>
  <Browsable(False)>
  <Bindable(True)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Friend Property Methods() As Methods
    Get
      Return _methods
    End Get
    Set(value As Methods)
      _methods = value
    End Set
  End Property

  Private WithEvents _bs As BindingSource
  ''' <summary>
  ''' Holds assigned <see cref="Accounts"/>.
  ''' </summary>
  Private _allAccounts As Accounts
  Private _methods As Methods
  Private _costCenterManager As CostCenterManagers

#End Region


#Region "Public Properties"
  ''' <summary>
  ''' Gets or sets a value that determines, whether the permanent available Controls are editable.
  ''' </summary>
  Private _edit As Boolean = False

  ''' <summary>
  ''' Gets the accept button of the <see cref="AccountData"/> control.
  ''' </summary>
  <Browsable(False)>
  <Bindable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property AcceptButton As Button
    Get
      Return _acceptButton
    End Get
  End Property

  Private _acceptButton As Button
  Private _cancelButton As Button

  ''' <summary>
  ''' Gets the cancel button of the <see cref="AccountData"/> control.
  ''' </summary>
  <Browsable(False)>
  <Bindable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property CancelButton As Button
    Get
      Return _cancelButton
    End Get
  End Property

#End Region

#End Region

#Region "Methods"

  Private Sub AccountData_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    ' SuppressKeyPress keeps Escape from also reaching the focused control.
    If e.KeyCode = Keys.Escape Then
      cmdCancel.PerformClick()
      e.SuppressKeyPress = True
    End If
  End Sub
  Private Sub AccountData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' Each label keeps its designer text as fallback when no translated text is found.
    lblTitle.Text = GetLabelsMessages.GetLabel(Labels.LinkSelector, LinkSelectorLabels.DetailsGroupBox, lblTitle.Text)
    lblAccountNumber.Text = GetLabelsMessages.GetLabel(Labels.Accounts, AccountsLabels.Account, lblAccountNumber.Text)
    lblName.Text = GetLabelsMessages.GetLabel(Labels.Accounts, AccountsLabels.Name, lblName.Text)
    lblAdditionalText.Text = GetLabelsMessages.GetLabel(Labels.Accounts, AccountsLabels.AdditionalText, lblAdditionalText.Text)
    lblAccountType.Text = GetLabelsMessages.GetLabel(Labels.Accounts, AccountsLabels.Type, lblAccountType.Text)
    lblAccountSubType.Text = GetLabelsMessages.GetLabel(9, 1, lblAccountSubType.Text)
    lblKSTLeiter.Text = GetLabelsMessages.GetLabel(Labels.Accounts, AccountsLabels.CostCenterLeader, lblKSTLeiter.Text)
    lblDBGrade.Text = GetLabelsMessages.GetLabel(Labels.Accounts, AccountsLabels.DBGrade, lblDBGrade.Text)
    lblAlternative.Text = GetLabelsMessages.GetLabel(9, 5, lblAlternative.Text)
    rbMethod.Text = GetLabelsMessages.GetLabel(9, 3, rbMethod.Text)
    rbKstKtr.Text = GetLabelsMessages.GetLabel(9, 4, rbKstKtr.Text)
    cmdNew.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Insert, cmdNew.Text)
    cmdEditOrSave.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Edit, cmdEditOrSave.Text)
    cmdDelete.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Delete, cmdDelete.Text)
    cmdCancel.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Cancel, cmdCancel.Text)
  End Sub

  ''' <summary>
  ''' Adds a new <see cref="Account"/> to the <see cref="Accounts"/> collection and shows it's details.
  ''' </summary>
  ''' <param name="sender">The <see cref="Object">sender</see>.</param>
  ''' <param name="e">The <see cref="EventArgs"/>.</param>
  Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
    Try
      ' The new item is made current (not every BindingSource moves there on AddNew), which raises
      ' CurrentChanged: that resets the button to Edit and disables all controls, so the save-mode
      ' setup below must follow it.
      _bs.Position = _bs.IndexOf(_bs.AddNew())
    Catch ex As Exception
      GetLabelsMessages.GetMsg(GetLabelsMessages.ErrorMessages.NewCall, ex.Message)
      Exit Sub
    End Try

    ' A new account is recognised through CurrentAccount.IsNew, not through _edit.
    _edit = False
    cmdEditOrSave.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Save, "Speichern")
    EnableAllControls(True)
    _acceptButton = cmdEditOrSave
    OnAcceptButtonChanged()
    _cancelButton = cmdCancel
    OnCancelButtonChanged()

    txtID.Focus()
  End Sub
  ''' <summary>
  ''' Saves the <see cref="CurrentAccount"/> to the database or displays controls to edit the <see cref="CurrentAccount"/>.
  ''' </summary>
  ''' <param name="sender">The <see cref="Object">sender</see>.</param>
  ''' <param name="e">The <see cref="EventArgs"/>.</param>
  Private Sub cmdEditOrSave_Click(sender As Object, e As EventArgs) Handles cmdEditOrSave.Click
    ' The button text is the only record of save mode: every place that switches to save mode sets
    ' it from this same label lookup, so changing either the lookup or the text breaks this
    ' comparison.
    If cmdEditOrSave.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Save, "Speichern") Then
      Try
        AcceptChanges(DialogResult.Yes)
      Catch ex As Exception
        GetLabelsMessages.GetMsg(GetLabelsMessages.ErrorMessages.SaveAccount, ex.Message)
        Exit Sub
      End Try
      ' After saving, Enter goes to New and Cancel has nothing left to undo.
      EndEdit()
      _acceptButton = cmdNew
      OnAcceptButtonChanged()
      _cancelButton = cmdCancel
      OnCancelButtonChanged()
      cmdCancel.Enabled = False
    Else
      ' _edit marks editing of an existing account; it enables only the permanently editable
      ' controls, not Id, type or sub type.
      _edit = True
      _origName = txtName.Text
      cmdEditOrSave.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Save, "Speichern")
      EnableEditableControls(True)
      txtName.Focus()
      cmdCancel.Enabled = True
    End If
  End Sub


  ''' <summary>
  ''' Deletes the selected <see cref="Account"/>.
  ''' </summary>
  ''' <param name="sender">The <see cref="Object"></see> sender.</param>
  ''' <param name="e">The <see cref="EventArgs"></see>.</param>
  Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
    If GetLabelsMessages.GetMsg(GetLabelsMessages.DeleteItem, txtID.Text) = DialogResult.Yes Then
      Dim deletedAccount As Account = CurrentAccount
      Try
        Accounts.Remove(deletedAccount)
        Accounts.Save(False)

      Catch ex As Exception
        GetLabelsMessages.GetMsg(GetLabelsMessages.ErrorMessages.DeleteAccount, deletedAccount.ToString & ": " & ex.Message)
        Exit Sub
      End Try
      EndEdit()
    End If
  End Sub
  ''' <summary>
  ''' Cancels all pending changes.
  ''' </summary>
  ''' <param name="sender">The <see cref="Object">sender</see>.</param>
  ''' <param name="e">The <see cref="EventArgs"/>.</param>
  Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
    Try
      ' Reverts pending edits of the current item before the controls are disabled again.
      _bs.CancelEdit()
      EndEdit()
    Catch ex As Exception
      GetLabelsMessages.GetMsg(GetLabelsMessages.ErrorMessages.AccountCanceled, ex.Message)
    End Try
    ' Enter returns to Edit after cancelling.
    cmdEditOrSave.Focus()
    _acceptButton = cmdEditOrSave
    OnAcceptButtonChanged()
    OnCanceled()
  End Sub
  ''' <summary>
  ''' Controls the data edit controls.
  ''' </summary>
  ''' <param name="sender">The <see cref="Object">sender</see>.</param>
  ''' <param name="e">The <see cref="EventArgs"/>.</param>
  Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
    ' Also fires while bindings are being set up, when no item or no account exists yet.
    If cboType.SelectedValue Is Nothing OrElse CurrentAccount Is Nothing Then Exit Sub

    If Not ViewOnly Then
      ' Enabling depends on the selected type only while editing or inserting; otherwise the
      ' enabled state set by EnableAllControls stays.
      If _edit Or CurrentAccount.IsNew Then
        Dim accountType As AccountTypes = DirectCast(DirectCast(cboType.SelectedItem, CboItem).Value, AccountTypes)

        If accountType.Equals(AccountTypes.CostCenter) Then
          cboSubType.Enabled = True
          cboCostCenterLeader.Enabled = False
        ElseIf accountType.Equals(AccountTypes.CostType) Then
          cboSubType.Enabled = True
          cboCostCenterLeader.Enabled = True
        ElseIf accountType.Equals(AccountTypes.ProfitCenter) Then
          cboSubType.Enabled = False
          cboCostCenterLeader.Enabled = True
        ElseIf accountType.Equals(AccountTypes.None) Then
          cboSubType.Enabled = False
          cboCostCenterLeader.Enabled = False
        End If
      End If

    End If
    ' Runs in view-only mode too, so the sub type label and list always follow the shown type.
    RefreshAccountSubTypes()
    SetUpRadioButtons()

  End Sub

  Private Sub cboMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMethod.SelectedIndexChanged
    ' Choosing an entry checks the matching radio button, and clearing the choice unchecks it.
    If cboMethod.SelectedIndex > -1 Then
      rbMethod.Checked = True
    Else
      rbMethod.Checked = False
    End If
  End Sub

  Private Sub cboKstKtr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboKstKtr.SelectedIndexChanged
    If cboKstKtr.SelectedIndex > -1 Then
      rbKstKtr.Checked = True
    Else
      rbKstKtr.Checked = False
    End If
  End Sub

  Private Sub rbMethod_CheckedChanged(sender As Object, e As EventArgs) Handles rbMethod.CheckedChanged
    If Not ViewOnly Then
      If CurrentAccount Is Nothing Then Exit Sub
      If CurrentAccount.IsNew = False And _edit = False Then Exit Sub

      If rbMethod.Checked Then
        ' Method und Standardkonto teilen sich MethodId: nur ein Standardkonto wird zurückgesetzt, eine Methode bleibt
        If CurrentAccount.DefaultAccount IsNot Nothing Then CurrentAccount.DefaultAccount = Nothing
        cboMethod.Enabled = True
        cboKstKtr.Enabled = False
      End If
    End If
  End Sub

  Private Sub rbKstKtr_CheckedChanged(sender As Object, e As EventArgs) Handles rbKstKtr.CheckedChanged
    If Not ViewOnly Then
      If CurrentAccount Is Nothing Then Exit Sub
      If CurrentAccount.IsNew = False And _edit = False Then Exit Sub
      If rbKstKtr.Checked Then
        ' Method und Standardkonto teilen sich MethodId: nur eine Methode wird zurückgesetzt, ein Standardkonto bleibt
        If CurrentAccount.Method IsNot Nothing Then CurrentAccount.Method = Nothing
        cboMethod.Enabled = False
        cboKstKtr.Enabled = True
      End If
    End If
  End Sub

  Protected Overrides Sub OnValidating(e As CancelEventArgs)
    ' A failed save or a Cancel answer keeps focus in this control.
    If Not Validating() Then e.Cancel = True
    MyBase.OnValidating(e)
  End Sub


#End Region

#Region "Event Handlers"

  ''' <summary>
  ''' Resets edit mode.
  ''' </summary>
  ''' <param name="sender">The <see cref="Object">sender</see>.</param>
  ''' <param name="e">The <see cref="EventArgs"/>.</param>
  Private Sub _bs_CurrentChanged(sender As Object, e As EventArgs) Handles _bs.CurrentChanged
    cmdEditOrSave.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Edit, "Bearbeiten")
    EnableAllControls(False)
  End Sub

  Private Sub _bs_DataSourceChanged(sender As Object, e As EventArgs) Handles _bs.DataSourceChanged
    ' Keeps _allAccounts in step when the list behind the BindingSource is replaced.
    If _bs Is Nothing Then Exit Sub
    _allAccounts = _bs.DataSource
  End Sub

#End Region

#Region "Private Methods"

  ''' <summary>
  ''' Adds data bindings to the Controls
  ''' </summary>
  Private Sub AddDataBindings()
    If IsNothing(_bs) Then Exit Sub
    Try
      ' Existing bindings are cleared first because a control can hold only one binding per
      ' property.
      txtID.DataBindings.Clear()
      txtID.DataBindings.Add("Text", _bs, "Id")
      txtName.DataBindings.Clear()
      txtName.DataBindings.Add("Text", _bs, "Name")
      txtAdditionalText.DataBindings.Clear()
      txtAdditionalText.DataBindings.Add("Text", _bs, "Description")
      nudDBGrade.DataBindings.Clear()
      nudDBGrade.DataBindings.Add("Value", _bs, "ContributionMarginLevel")
      LoadAccountType()
      With cboCostCenterLeader
        .DataSource = CostCenterManagers
        .DisplayMember = "CboDisplayMember"
        .ValueMember = "CboValueMember"
        .DataBindings.Add("SelectedValue", _bs, "CostCenterManager")
      End With
      With cboKstKtr
        ' The Or combines both flags, so the list holds accounts of either type.
        .DataSource = Accounts.Manager.AccountsFilteredByTypes(AccountTypes.CostCenter Or AccountTypes.ProfitCenter)
        .DisplayMember = "CboDisplayMember"
        .ValueMember = "CboValueMember"
        .DataBindings.Add("SelectedValue", _bs, "DefaultAccount")
      End With
      With cboMethod
        .DataSource = Methods
        .DisplayMember = "CboDisplayMember"
        .ValueMember = "CboValueMember"
        .DataBindings.Clear()
        .DataBindings.Add("SelectedValue", _bs, "Method")
      End With
    Catch ex As Exception
      Throw
    End Try
  End Sub

  ''' <summary>
  ''' Removes data bindings from the Controls
  ''' </summary>
  Private Sub RemoveBindings()
    Try
      txtID.Clear()
      txtID.DataBindings.Clear()
      txtName.Clear()
      txtName.DataBindings.Clear()
      txtAdditionalText.Clear()
      txtAdditionalText.DataBindings.Clear()
      With cboType
        .DataSource = Nothing
        .DisplayMember = Nothing
        .ValueMember = Nothing
        .DataBindings.Clear()
      End With
      nudDBGrade.DataBindings.Clear()
      cboCostCenterLeader.DataBindings.Clear()
      cboKstKtr.DataBindings.Clear()
    Catch ex As Exception
      Throw
    End Try

  End Sub

  ''' <summary>
  ''' Loads the possible <see cref="AccountTypes"/> of an <see cref="Account"/> into the <see cref="cboType"/> Control.
  ''' </summary>
  Private Sub LoadAccountType()
    Dim _accountTypes As New List(Of CboItem)

    Dim _types() As AccountTypes = CType([Enum].GetValues(GetType(AccountTypes)), AccountTypes())
    Dim _description() As String = HelperFunctions.GetEnumDescriptions(GetType(AccountTypes))

    ' Positions 1 to 3 of the value array are offered and position 0 is skipped. GetValues returns
    ' values sorted by value, and the descriptions array must be in the same order, so adding enum
    ' members shifts these positions.
    For i As Integer = 1 To 3
      _accountTypes.Add(New CboItem(_types(i), _description(i)))
    Next

    With cboType
      .DataSource = _accountTypes
      .DisplayMember = "Name"
      .ValueMember = "Value"
      .DataBindings.Add("SelectedValue", _bs, "Type")
    End With

  End Sub

  Private Sub LoadAccountSubType(accountType As AccountTypes)
    If IsNothing(accountType) Then Exit Sub
    Dim startEnumValue As Integer = 0
    Dim endEnumValue As Integer = 0
    Dim accountSubTypes As New List(Of CboItem)
    Select Case accountType
      Case AccountTypes.CostCenter
        ' Sub types are chosen by position, not by name: positions 1 to 3 belong to Investition
        ' and 4 to 5 to Kostenart. Reordering AccountSubTypes changes which sub types are offered.
        startEnumValue = 1
        endEnumValue = 3
      Case AccountTypes.CostType
        startEnumValue = 4
        endEnumValue = 5
      ' Other types leave the previous sub type list and its binding in place.
      Case Else
        ' Do nothing
        Exit Sub
    End Select
    Dim _subTypes() As AccountSubTypes = CType([Enum].GetValues(GetType(AccountSubTypes)), AccountSubTypes())
    Dim _description() As String = HelperFunctions.GetEnumDescriptions(GetType(AccountSubTypes))
    For i As Integer = startEnumValue To endEnumValue
      accountSubTypes.Add(New CboItem(_subTypes(i), _description(i)))
    Next

    With cboSubType
      ' The list is reloaded on every type change, so the old SelectedValue binding must be
      ' removed before adding it again.
      .DataBindings.Clear()
      .DataSource = accountSubTypes
      .DisplayMember = "Name"
      .ValueMember = "Value"
      .DataBindings.Add("SelectedValue", _bs, "SubType")
    End With

  End Sub

  Private Sub RefreshAccountSubTypes()
    ' SelectedItem is not Nothing here because the only caller has already checked SelectedValue.
    Dim accountType As AccountTypes = DirectCast(DirectCast(cboType.SelectedItem, CboItem).Value, AccountTypes)

    If accountType.Equals(AccountTypes.CostType) Then
      lblAccountSubType.Text = "Aufwand/Ertrag"
      LoadAccountSubType(AccountTypes.CostType)
    ElseIf accountType.Equals(AccountTypes.CostCenter) Then
      lblAccountSubType.Text = "VK/HK"
      LoadAccountSubType(AccountTypes.CostCenter)
    Else
      ' The sub type list is not reloaded for other types, only the label is blanked.
      lblAccountSubType.Text = ""
    End If
  End Sub
  ''' <summary>
  ''' Enables or disables all Controls.
  ''' </summary>
  ''' <param name="enabled">Specifies, whether the Controls are enabled or disabled.</param>
  Private Sub EnableAllControls(enabled As Boolean)
    If Not ViewOnly Then
      txtID.Enabled = enabled
      cboType.Enabled = enabled
      ' A new account gets no sub type until a type is chosen, which enables cboSubType in
      ' cboType_SelectedIndexChanged.
      If CurrentAccount Is Nothing OrElse CurrentAccount.IsNew Then
        cboSubType.Enabled = False
      Else
        cboSubType.Enabled = enabled
      End If
      EnableEditableControls(enabled)
    End If
  End Sub
  ''' <summary>
  ''' Enables or disables only the permanent editable Controls.
  ''' </summary>
  ''' <param name="enabled">Speicifes, whether the Controls are enabled or disabled.</param>
  Private Sub EnableEditableControls(enabled As Boolean)
    If Not ViewOnly Then
      txtName.Enabled = enabled
      txtAdditionalText.Enabled = enabled
      nudDBGrade.Enabled = enabled
      cboCostCenterLeader.Enabled = enabled
      ' New and Delete are available only while not editing; Cancel only while editing.
      cmdNew.Enabled = Not enabled
      cmdEditOrSave.Enabled = True
      cmdDelete.Enabled = Not enabled
      cmdCancel.Enabled = enabled
      ' Runs after the general settings and overrides them when only one account exists.
      If _bs.Count = 1 And CurrentAccount IsNot Nothing Then
        ' First value was inserted. No other one exist, so Delete & Cancel can't work.
        cmdEditOrSave.Enabled = True
        cmdDelete.Enabled = False
        cmdCancel.Enabled = False
      End If
      ' With an empty list nothing can be edited or deleted; New stays as set above.
      If _bs.Count = 0 Then
        ' Last Value was deleted
        cmdEditOrSave.Enabled = False
        cmdDelete.Enabled = False
      End If

      SetUpRadioButtons()
    End If

  End Sub

  ''' <summary>
  ''' Ensures, that Methods of CostCenters are only editable in cases "Existing Account-Edit" and not in "New Account-Insert".
  ''' </summary>
  Private Sub SetUpRadioButtons()
    If ViewOnly Then Exit Sub

    ' Disable radiobuttons if not a new item in insert mode
    rbMethod.Enabled = False
    rbKstKtr.Enabled = False
    cboMethod.Enabled = False
    cboKstKtr.Enabled = False
    ' Radio buttons and their combo boxes stay disabled unless editing or showing a new account.
    If Not _edit And (CurrentAccount Is Nothing OrElse CurrentAccount.IsNew = False) Then
      Exit Sub
    End If
    ' Uncheck last selected radiobutton, as no item is selected
    rbMethod.Checked = False
    rbKstKtr.Checked = False
    If cboType.SelectedValue IsNot Nothing Then
      With cboType.SelectedValue
        If .Equals(AccountTypes.CostType) Then
          ' Enable radiobuttons, uncheck last and check Method as default by comboboxes
          rbMethod.Enabled = True
          rbKstKtr.Enabled = True
          ' For Kostenart, Kst/Ktr is checked when no method is chosen; otherwise Method is
          ' checked.
          If cboMethod.SelectedValue Is Nothing Then
            rbKstKtr.Checked = True
          Else
            rbMethod.Checked = True
          End If
        ' These types only allow a method, so Kst/Ktr stays disabled.
        ElseIf .Equals(AccountTypes.CostCenter) OrElse .Equals(AccountTypes.ProfitCenter) Then
          ' Enable & check radiobutton for Method as only oe possibility
          rbMethod.Enabled = True
          rbMethod.Checked = True
        End If
      End With
    End If

  End Sub

  ''' <summary>
  ''' Accepts all changes to an <see cref="Account"/> and saves it into the database.
  ''' </summary>
  Private Function AcceptChanges(result As DialogResult) As Boolean
    Dim b_Result As Boolean = True
    Try
      If result = DialogResult.Yes Then
        ' An empty Error string means the account is valid. Otherwise the error text is thrown,
        ' and callers show it as a save error.
        If CurrentAccount.Error = String.Empty Then
          Accounts.Save(False)
          ' _origName is only captured when Edit is pressed, not when a new account is added, so
          ' this compares against the name from the last edit.
          If _origName <> txtName.Text Then
            ' Update DesignNodes
            ' Iterate on all designs
            For Each d As Design In CurrentAccount.Manager.Designs
              Dim dn As DesignNode = d.FindNodeById(CurrentAccount.Id)
              If dn IsNot Nothing Then
                dn.Name = CurrentAccount.Name
                d.Nodes.Save(False)
              End If
            Next
          End If
        Else
          Throw New InvalidOperationException(CurrentAccount.Error)
        End If
      ElseIf result = DialogResult.No Then
        ' A No answer drops the pending changes of the current item.
        _bs.CancelEdit()
      ElseIf result = DialogResult.Cancel Then
        b_Result = False
      End If
    Catch ex As Exception
      Throw
    End Try
    Return b_Result
  End Function
  ''' <summary>
  ''' Name of the account when editing began, used to detect a rename on save.
  ''' </summary>
  Dim _origName As String

  ''' <summary>
  ''' Ends the editing of an <see cref="Account"/>
  ''' </summary>
  ''' <remarks>
  ''' Disables alle Controls again.
  ''' </remarks>
  Private Sub EndEdit()
    ' Leaves edit mode and restores the Edit text, which ends save mode.
    _edit = False
    cmdEditOrSave.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Edit, "Bearbeiten")
    EnableAllControls(False)

  End Sub

#End Region

#Region "Public Methods"

  ''' <summary>
  ''' Determines, whether the <see cref="BindingSource"/> can be validated.
  ''' </summary>
  ''' <returns>Boolean</returns>
  Public Function Validating() As Boolean
    Dim result As DialogResult
    ' If neither condition holds, result stays DialogResult.None, AcceptChanges does nothing and
    ' returns True, and EndEdit still runs.
    If Not CurrentAccount Is Nothing Then
      ' Accounts added with New keep _edit False, so an unsaved new account takes this branch
      ' rather than the changes branch.
      If CurrentAccount.IsNew And _edit = False Then
        result = GetLabelsMessages.GetMsg(GetLabelsMessages.ItemNotSaved, txtID.Text)
      ElseIf _edit And Not CurrentAccount.IsNew AndAlso CurrentAccount.HasChanges Then
        result = GetLabelsMessages.GetMsg(GetLabelsMessages.ChangesNotSaved, txtID.Text)
      End If
      Try
        ' False comes only from a Cancel answer, which makes OnValidating cancel so focus stays on
        ' this control.
        If Not AcceptChanges(result) Then
          Return False
        Else
          EndEdit()
        End If
      Catch ex As Exception
        GetLabelsMessages.GetMsg(GetLabelsMessages.ErrorMessages.SaveAccount, ex.Message)
        Return False
      End Try
    End If
    Return True
  End Function

#End Region

#Region "Events"
  ''' <summary>
  ''' Raises the <see cref="AcceptButtonChanged"/> event.
  ''' </summary>
  Protected Overridable Sub OnAcceptButtonChanged()
    ' Raised whenever _acceptButton is reassigned.
    RaiseEvent AcceptButtonChanged(Me, EventArgs.Empty)
  End Sub
  Public Event AcceptButtonChanged As EventHandler

  Protected Overridable Sub OnCancelButtonChanged()
    ' Raised whenever _cancelButton is reassigned.
    RaiseEvent CancelButtonChanged(Me, EventArgs.Empty)
  End Sub
  Public Event CancelButtonChanged As EventHandler

  ''' <summary>
  ''' Raises the <see cref="Canceled"/> event.
  ''' </summary>
  Protected Overridable Sub OnCanceled()
    RaiseEvent Canceled(Me, EventArgs.Empty)
  End Sub
  Public Event Canceled As EventHandler

#End Region

End Class
