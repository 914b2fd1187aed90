' A user control that shows a checkable, reorderable grid of Bab entries with the same periodicity
' as MasterBab, gathered from every business year of the application's selected client, and edits
' the periods of the selected row in ctrlPeriods. Checked rows are kept as a block at the top:
' checking a row moves it to just below the block, unchecking moves it to just below the rest of
' the block, and the move buttons refuse to cross the boundary. DocProperty turns the checked rows
' into an XML string without its header, and FillDataGrid reads a stored string back when
' MasterBab is assigned, so DocProperty must be set before MasterBab. Several methods switch
' _oboApp.BusinessYearNr so that Babs and SelectedBusinessYear refer to another year, and then set
' it back.
Imports System.ComponentModel
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Core
Imports System.IO
Imports System.Xml
Imports Ixtelix.Utilities
Imports System.Xml.Serialization
Imports Ixtelix.Obolus.Api.EnumTranslation

Partial Friend Class ControlBabsList
    Inherits UserControl
#Region "Private Declarations"
    ''' <summary>
    ''' Holds the string assigned through DocProperty until FillDataGrid uses it; the DocProperty
    ''' getter overwrites it with a fresh serialization.
    ''' </summary>
    Private _docProperty As String
    ''' <summary>
    ''' Data source of dgvBabs. FillDataGrid replaces the whole list, so the grid has to be bound
    ''' again after each replacement.
    ''' </summary>
    Private _babsList As New BindingList(Of BabViewModel)
    ''' <summary>
    ''' Zero or a negative value means no limit, because every check of this value first tests for
    ''' greater than zero.
    ''' </summary>
    Private _maxCheckedItems As Integer
    ''' <summary>
    ''' Set when CheckReadOnly has locked the unchecked rows, so that a later uncheck knows it must
    ''' unlock them.
    ''' </summary>
    Private _readOnly As Boolean
    ''' <summary>
    ''' XML declaration plus root start tag, expected at the start of the serializer output. The
    ''' declaration says utf-16 because a StringWriter reports that encoding, and Formatting.None
    ''' keeps the output free of whitespace so it matches this text exactly.
    ''' </summary>
    Private _xmlDef As String = "<?xml version=""1.0"" encoding=""utf-16""?>" & "<BS xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">"
    Private _masterBab As Bab
    ''' <summary>
    ''' Shared application state whose BusinessYearNr decides which year Babs and
    ''' SelectedBusinessYear describe.
    ''' </summary>
    Private _oboApp As Application
    Private _xlsResource As XlsResource = XlsResource.GetInstance()

#End Region

#Region "SubNew"
    ''' <summary>
    ''' InitializeComponent has to run first because it creates the controls whose captions are then
    ''' localized from ResMngr.
    ''' </summary>
    Public Sub New()

        '' Dieser Aufruf ist für den Designer erforderlich.
        Me.InitializeComponent()
        grpBabs.Text = ResMngr.Get("ControlBabsListTitleDefaultValue")
        colTxtDescription.HeaderText = ResMngr.Get("ControlBabsListcolDescrTitleDefVal")
        colTxtDescription.ToolTipText = ResMngr.Get("ControlBabsListcolDescrToolTipDefVal")
        colCheckbox.ToolTipText = ResMngr.Get("ControlBabsListcolCheckboxToolTipDefVal")

        '' Fügen Sie nach dem Aufruf von InitializeComponent() Initialisierungen hinzu.
        ctrlPeriods.Title = ResMngr.Get("ControlBabsListPeriodsTitleDefaultValue")
        tsmMoveUp.Text = ResMngr.Get("tsmMoveUpText")
        tsmMoveDown.Text = ResMngr.Get("tsmMoveDownText")

    End Sub
#End Region

#Region "Public Properties"
    <Browsable(False), Localizable(False), Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "ControlBabsListoboAppDescription")> _
    Public Property oboApp() As Application
        Set(ByVal value As Application)
            ' Assigning a value other than Nothing does not refill the grid; that only happens
            ' when MasterBab is set.
            _oboApp = value
            If value Is Nothing Then
                _babsList.Clear()
                ' Rebinding makes the grid show the now empty list.
                dgvBabs.DataSource = _babsList
            End If
        End Set
        Get
            Return _oboApp
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "ControlBabsLisMasterBabDescription")> _
    Public Property MasterBab() As Bab
        Set(value As Bab)
            _masterBab = value
            ' Every assignment rebuilds the grid, and also consumes a pending DocProperty string.
            FillDataGrid()
        End Set
        Get
            Return _masterBab
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "ControlBabsListDocPropertyDescription")> _
    Public Property DocProperty() As String
        Set(ByVal value As String)
            ' Only stores the value. It takes effect at the next FillDataGrid, that is, the next
            ' MasterBab assignment.
            _docProperty = value
        End Set
        Get
            ' Reading always serializes the current checked rows, so it discards any assigned
            ' value that FillDataGrid has not yet used.
            _docProperty = GetDocProperty()
            Return _docProperty
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "ControlBabsListSelectedBabsDescription")> _
    Public ReadOnly Property SelectedBabs() As BabViewModels
        Get
            ' Builds a new collection on every call, in grid order, so the checked block's
            ' top-to-bottom order is what gets serialized.
            Dim selBabs As New BabViewModels
            For Each bb In _babsList
                If bb.Selected Then
                    selBabs.Add(bb)
                End If
            Next
            Return selBabs
        End Get
    End Property


    <Browsable(False), Localizable(False), Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "ControlBabsListErrorTextDescription")> _
    Public ReadOnly Property ErrorText As String
        Get
            ' An empty string means the selection is valid; a message is returned only when no row
            ' is checked.
            Dim _errorText As String = ""
            If SelectedBabs.Count < 1 Then
                _errorText = _xlsResource("ControlBabsListErrorTextZeroNodes")
            End If
            Return _errorText
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "XlsResourceItemDescription")> _
    Public ReadOnly Property Resource() As XlsResource
        Get
            ' Fetches the shared instance again if the field was ever cleared.
            If _xlsResource Is Nothing Then _xlsResource = XlsResource.GetInstance()
            Return _xlsResource
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlBabsListTitleDescription")> _
    <SRDefaultValue(GetType(ResMngr), "ControlBabsListTitleDefaultValue")> _
    <SRCategory(GetType(ResMngr), "Appearance")> _
    Public Overloads Property Title() As String
        Set(ByVal value As String)
            grpBabs.Text = value

        End Set
        Get
            Return grpBabs.Text
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlBabsListPeriodsTitleDescription")> _
    <SRDefaultValue(GetType(ResMngr), "ControlBabsListPeriodsTitleDefaultValue")> _
    <SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property PeriodsTitle() As String
        Set(ByVal value As String)
            ctrlPeriods.Title = value
        End Set
        Get
            Return ctrlPeriods.Title
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlBabsListcolDescrTitleDescription")> _
    <DefaultValue("")> _
    <SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property colDescrTitle() As String
        Set(ByVal value As String)
            colTxtDescription.HeaderText = value
        End Set
        Get
            Return colTxtDescription.HeaderText
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlBabsListcolCheckboxToolTipDescription")> _
    <SRDefaultValue(GetType(ResMngr), "ControlBabsListcolCheckboxToolTipDefVal")> _
    <SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property colCheckboxToolTip() As String
        Set(ByVal value As String)
            colCheckbox.ToolTipText = value
        End Set
        Get
            Return colCheckbox.ToolTipText
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlBabsListcolDescrToolTipDescription")> _
    <SRDefaultValue(GetType(ResMngr), "ControlBabsListcolDescrToolTipDefVal")> _
    <SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property colDescrToolTip() As String
        Set(ByVal value As String)
            colTxtDescription.ToolTipText = value
        End Set
        Get
            Return colTxtDescription.ToolTipText
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    <SRCategory(GetType(ResMngr), "Layout")> _
    <SRDescription(GetType(ResMngr), "ControlBabsListMaxCheckedItemsDescription")> _
    Public Property MaxCheckedItems() As Integer
        Set(ByVal value As Integer)
            ' Enforced in dgvBabs_CellContentClick and CheckReadOnly, not here, so lowering it
            ' does not uncheck rows that are already checked.
            _maxCheckedItems = value
        End Set
        Get
            Return _maxCheckedItems
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlPeriodsFromLabelTitleDescription")> _
    <SRDefaultValue(GetType(ResMngr), "ControlPeriodsFromLabelTitleDefaultValue")> _
    <SRCategory(GetType(ResMngr), "Layout")> _
    Public Property PeriodsFromLabel() As String
        Set(ByVal value As String)
            ctrlPeriods.FromLabelTitle = value
        End Set
        Get
            Return ctrlPeriods.FromLabelTitle
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlPeriodsToLabelTitleDescription")> _
    <SRDefaultValue(GetType(ResMngr), "ControlPeriodsToLabelTitleDefaultValue")> _
    <SRCategory(GetType(ResMngr), "Layout")> _
    Public Property PeriodsToLabel() As String
        Set(ByVal value As String)
            ctrlPeriods.ToLabelTitle = value
        End Set
        Get
            Return ctrlPeriods.ToLabelTitle
        End Get
    End Property


    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "tsmMoveUpTextDescription")> _
    <SRDefaultValue(GetType(ResMngr), "tsmMoveUpText")> _
    <SRCategory(GetType(ResMngr), "Layout")> _
    Public Property tsmMoveUpText() As String
        Set(ByVal value As String)
            tsmMoveUp.Text = value
        End Set
        Get
            Return tsmMoveUp.Text
        End Get
    End Property

    <Browsable(True), Localizable(True), Bindable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "tsmMoveDownTextDescription")> _
    <SRDefaultValue(GetType(ResMngr), "tsmMoveDownText")> _
    <SRCategory(GetType(ResMngr), "Layout")> _
    Public Property tsmMoveDownText() As String
        Set(ByVal value As String)
            tsmMoveDown.Text = value
        End Set
        Get
            Return tsmMoveDown.Text
        End Get
    End Property

#End Region

#Region "Private Procedures"
    Private Function GetDocProperty() As String

        If SelectedBabs Is Nothing Then Return Nothing

        ' Serializes the checked rows into a string so that the stored value can be trimmed and
        ' compared as text.
        Dim xmlSer As New XmlSerializer(GetType(BabViewModels))
        Dim strWr As New StringWriter()
        Dim xmlWrt As New XmlTextWriter(strWr)
        xmlWrt.Formatting = Formatting.None
        xmlSer.Serialize(xmlWrt, SelectedBabs)
        Dim xmlDoc As String = strWr.ToString()
        ' A "<BV " tag marks at least one serialized entry. An empty selection yields an empty
        ' string, which FillDataGrid treats as nothing stored.
        If xmlDoc.IndexOf("<BV ") < 0 Then
            ''no item in selected items collection
            Return ""
        End If
        'Prüfen auf XmlDef, kann in ContentControl beim Einfügen ausgelassen werden
        If xmlDoc.IndexOf(_xmlDef) < 0 Then
            Return xmlDoc
        End If
        ' Removes the leading header and root start tag, so the stored value begins at the first
        ' entry and ExtractDocProperty can add that prefix back.
        xmlDoc = xmlDoc.Substring(_xmlDef.Length)
        Return xmlDoc
    End Function

    Private Function ExtractDocProperty(ByVal prop As String) As BabViewModels
        ' Blank input gives Nothing; FillDataGrid only calls this after its own blank check.
        If String.IsNullOrWhiteSpace(prop) Then
            Return Nothing
        End If
        Dim xmlSer As New XmlSerializer(GetType(BabViewModels))
        'Ist der XmlDef im Content enthalten? Über strReader einlesen, sonst reinprotzen:-Schluessel Bab muss anscheinend ignoriert werden
        If Not prop.Contains("<?xml") Then
            ' The header and root start tag removed when saving are put back so the serializer
            ' sees a whole document. A value that kept its declaration is read as is.
            prop = _xmlDef & prop
        End If

        ' Deserialization errors are not caught here and reach the caller, which is FillDataGrid
        ' and through it the MasterBab setter.
        Dim strReader As New StringReader(prop)
        Dim xmlRdr As New XmlTextReader(strReader)
        ' With no resolver, external resources referenced from the string are not fetched while
        ' reading.
        xmlRdr.XmlResolver = Nothing
        Return DirectCast(xmlSer.Deserialize(xmlRdr), BabViewModels)
    End Function

    ''' <summary>
    ''' Empties the grid and resets the periods editor to no available and no selected periods.
    ''' </summary>
    Public Sub ClearControl()
        _babsList.Clear()
        dgvBabs.DataSource = _babsList
        ctrlPeriods.Init(Periods.None, Periods.None, CtrlPeriodsMaskType.FromToComboboxes)
    End Sub

    Private Sub FillDataGrid()
        ' The bound list is cleared first, so the grid stays empty when any of the required
        ' objects below is missing.
        _babsList.Clear()
        If Me._oboApp IsNot Nothing AndAlso _oboApp.SelectedClient IsNot Nothing AndAlso
           _oboApp.SelectedBusinessYear IsNot Nothing AndAlso MasterBab IsNot Nothing Then


            ' Stays empty unless a stored DocProperty string yields entries.
            Dim bbsList As New BabViewModels
            If Not String.IsNullOrWhiteSpace(_docProperty) Then
                bbsList = ExtractDocProperty(_docProperty)
                ' Entries that RemoveWithNonExistingBab rejects against the current year's Babs
                ' are dropped. If any entries remain, the stored string is cleared so the next
                ' rebuild does not apply it again; if none remain, it is kept.
                bbsList.RemoveWithNonExistingBab(Me.oboApp.Babs)
                If bbsList.Count > 0 Then
                    _docProperty = Nothing
                End If
            End If

            Dim curBusinessYear As Integer = _oboApp.BusinessYearNr 'Zwischenspeichern, damit nach dem Füllen der businessYear wieder zurückgesetzt werden kann.

            ' True only when no stored selection survived, in which case MasterBab becomes the
            ' single checked entry and is skipped in the loop below.
            Dim bbAdded As Boolean = False

            If bbsList.Count = 0 Then
                Dim displayName As String = $"{MasterBab.Name} ({_oboApp.SelectedBusinessYear.Name})"
                bbsList.Add(New BabViewModel(MasterBab, _oboApp.BusinessYearNr, displayName, True))
                bbAdded = True
            End If

            ' Switching BusinessYearNr makes _oboApp.Babs and SelectedBusinessYear refer to each
            ' year in turn.
            For Each jg In _oboApp.SelectedClient.BusinessYears
                _oboApp.BusinessYearNr = jg.Id
                For Each bb As Bab In _oboApp.Babs
                    ' Compares object identity, so only the very instance held in MasterBab is
                    ' skipped.
                    If bb Is MasterBab And bbAdded Then Continue For
                    ' Only entries whose periodicity matches the master's are listed.
                    If MasterBab.Periodicity = bb.Periodicity Then
                        Dim displayName As String = $"{bb.Name} ({_oboApp.SelectedBusinessYear.Name})"
                        If bbsList IsNot Nothing Then
                            Dim bbIndex As Integer = bbsList.IndexOfBabKey(bb.Key)
                            ' A restored entry with the same key is refreshed with the current Bab
                            ' object, display text and year instead of being added twice; this
                            ' only applies when the list came from DocProperty.
                            If bbIndex >= 0 And Not bbAdded Then
                                bbsList(bbIndex).Bab = oboApp.Babs.ItemByKey(bb.Key)
                                bbsList(bbIndex).Description = displayName
                                bbsList(bbIndex).BusinessYearNr = _oboApp.BusinessYearNr
                                Continue For
                            End If
                        End If
                        Dim bvm As New BabViewModel(bb, _oboApp.BusinessYearNr, displayName, False)
                        ' New entries are appended unchecked after the restored or master entries,
                        ' and Contains decides duplicates by BabViewModel's own equality.
                        If Not bbsList.Contains(bvm) Then bbsList.Add(bvm)
                    End If
                Next
            Next

            PeriodsTitle = $"{_xlsResource("ControlBabsListPeriodsTitleDefaultValue")}{MasterBab.Name}"

            'CHeck if Bab is an Überleitungsanweisung
            For i As Integer = bbsList.Count - 1 To 0 Step -1
                If bbsList(i).Bab Is Nothing Then
                    bbsList.RemoveAt(i)
                End If
            Next

            ' The new list replaces the field and is bound again, because the old list is no
            ' longer the one being filled.
            _babsList = bbsList
            dgvBabs.DataSource = _babsList

            ' Sets back the year that was active before the loop switched through every business
            ' year.
            _oboApp.BusinessYearNr = curBusinessYear

        End If
    End Sub

    Private Sub dgvBabs_SelectionChanged(sender As Object, e As EventArgs) Handles dgvBabs.SelectionChanged

        ' Assumes _oboApp is set. The year is saved because it is switched to the row's year
        ' below, so that period calculations refer to that row.
        Dim curBusinessYear As Integer = _oboApp.BusinessYearNr
        ' While MoveItem removes a row, the selection can point one past the list's end.
        If dgvBabs.SelectedRows.Count < 1 OrElse dgvBabs.SelectedRows(0).Index >= _babsList.Count Then Exit Sub
        Dim selectedBab As Bab = _babsList(dgvBabs.SelectedRows(0).Index).Bab
        'check periods
        _oboApp.BusinessYearNr = _babsList(dgvBabs.SelectedRows(0).Index).BusinessYearNr
        ' A row with no stored periods opens with no selection; otherwise its stored periods are
        ' preselected.
        If String.IsNullOrWhiteSpace(_babsList(dgvBabs.SelectedRows(0).Index).Periods) Then
            ctrlPeriods.Init(selectedBab.CalculatedPeriods, Nothing, CtrlPeriodsMaskType.FromToComboboxes)
        Else
            ctrlPeriods.Init(selectedBab.CalculatedPeriods, _babsList(dgvBabs.SelectedRows(0).Index).Periods, CtrlPeriodsMaskType.FromToComboboxes)
        End If

        ctrlPeriods.AddLabelOnTop("lblPerType", String.Format(_xlsResource("ControlBabsListTopLabelText"), LCase(GetPeriodicityLabel(MasterBab.Periodicity))))
        PeriodsTitle = _xlsResource("ControlBabsListPeriodsTitleDefaultValue") & _babsList(dgvBabs.SelectedRows(0).Index).Bab.Name

        ' When the selected Bab has periods of the master's periodicity that are not yet
        ' calculated, a note appears under the periods editor; otherwise any earlier note is
        ' removed.
        Dim uncalculatedPeriods As Periods = selectedBab.GetUnCulculatedPeriods(MasterBab.Periodicity, _oboApp.SelectedBusinessYear.GetAvailablePeriods(MasterBab.Periodicity))
        If uncalculatedPeriods <> Periods.None Then
            ctrlPeriods.AddLabelOnBottom("lblNonCalc", _xlsResource("ControlBabsListBottomLabelText"))
        Else
            ctrlPeriods.RemoveLabelOnBottom()
        End If
        _oboApp.BusinessYearNr = curBusinessYear

        ' Raised after the periods panel shows the new row and the year has been set back.
        RaiseEvent EventBabsSelectionChanged()
        Dim count As Integer = _oboApp.Babs.Count
    End Sub

    Private Sub dgvBabs_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles dgvBabs.CellMouseDown
        ' A right click selects the row first, so the context menu's move items act on the clicked
        ' row.
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            dgvBabs.Rows(e.RowIndex).Selected = True
        End If
    End Sub
#End Region

#Region "MoveUp & Down"

    Private Sub MoveItem(ByVal direction As Integer, Optional clicked As Boolean = False)
        ' Works on the bound list, so the grid follows each Remove and Insert.
        Dim bindingList As BindingList(Of BabViewModel) = DirectCast(dgvBabs.DataSource, BindingList(Of BabViewModel))
        If dgvBabs.SelectedRows Is Nothing OrElse _
            dgvBabs.SelectedRows(0).Index < 0 Then Exit Sub
        ' Finds the item by identity of its Description string with the selected cell's value,
        ' which comes from that same bound property.
        Dim item As BabViewModel = _
                    (From bb As BabViewModel In bindingList _
                    Where bb.Description Is dgvBabs.SelectedRows(0).Cells("colTxtDescription").Value).ToList()(0)
        ' When called from a checkbox click, the item's Selected flag is toggled before the move.
        ' The toggle happens even when the bounds check below cancels the move.
        If clicked Then item.Selected = Not item.Selected
        ' Calculate new index using move direction.
        Dim newIndex As Integer = bindingList.IndexOf(item) + direction
        ' Check bounds of new index.
        If newIndex < 0 OrElse newIndex >= bindingList.Count Then Exit Sub
        ' Remove and insert item.
        bindingList.Remove(item)
        ' Example: with direction -1 an item at index 3 is removed and inserted at 2. Selecting
        ' the new row then fires SelectionChanged.
        bindingList.Insert(newIndex, item)
        ' Set new selection from new index.
        dgvBabs.Rows(newIndex).Selected = True

    End Sub

    Private Sub cmdMoveUp_Click(sender As Object, e As EventArgs) Handles cmdMoveUp.Click

        If dgvBabs.SelectedRows.Count < 1 OrElse dgvBabs.SelectedRows(0).Index < 0 Then Exit Sub
        Dim selected As Boolean = CType(dgvBabs.SelectedRows(0).Cells("colCheckbox").Value, Boolean)
        Dim count As Integer = SelectedBabs.Count
        ' Keeps unchecked rows from entering the checked block. With 2 checked rows, an unchecked
        ' row at index 2 stays (2 > 2 is false), while one at index 3 moves to 2; a checked row
        ' can always try.
        If (selected Or dgvBabs.SelectedRows(0).Index > count) Then
            MoveItem(-1)
            ' Scrolls only when the moved row has left the visible area.
            If dgvBabs.SelectedRows(0).Displayed = False Then
                dgvBabs.FirstDisplayedScrollingRowIndex = dgvBabs.SelectedRows(0).Index
            End If
        End If
    End Sub

    Private Sub cmdMoveDown_Click(sender As Object, e As EventArgs) Handles cmdMoveDown.Click
        If dgvBabs.SelectedRows.Count < 1 OrElse dgvBabs.SelectedRows(0).Index < 0 Then Exit Sub
        Dim notSelected As Boolean = Not CType(dgvBabs.SelectedRows(0).Cells("colCheckbox").Value, Boolean)
        Dim count As Integer = SelectedBabs.Count
        ' Keeps checked rows inside their block. With 2 checked rows, a checked row at index 1
        ' stays (2 < 2 is false), while one at index 0 moves to 1.
        If (notSelected Or dgvBabs.SelectedRows(0).Index + 1 < count) Then
            MoveItem(1)
            If dgvBabs.SelectedRows(0).Displayed = False Then
                dgvBabs.FirstDisplayedScrollingRowIndex = dgvBabs.SelectedRows(0).Index
            End If
        End If
    End Sub

    Private Sub dgvBabs_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBabs.CellContentClick
        Dim currentCell As DataGridViewCell = dgvBabs.CurrentCell
        Dim needReset As Boolean = False
        'prüfen ob das editierte element die checkbox ist
        If e.ColumnIndex = 0 Then
            ' The cell still holds the old value here, so its inverse is the state the click asks
            ' for.
            Dim checkState As Boolean = Not CType(currentCell.Value, Boolean)
            Dim checkedItems As Integer = SelectedBabs.Count
            ' Runs before the limit check, so rows are locked or unlocked even when the click is
            ' then refused.
            CheckReadOnly(checkedItems, checkState, e.RowIndex)
            ' Ignores a check that would go beyond MaxCheckedItems.
            If MaxCheckedItems > 0 And checkedItems >= MaxCheckedItems And checkState Then 'if already maxitemchecked
                Exit Sub
            End If
            If checkState Then
                'moving only on checkstate=true
                If checkedItems < e.RowIndex Then
                    ' Moves the newly checked row up to just after the checked block, toggling it
                    ' on the first step. Example: 2 checked, click row 5, three moves 5 to 4, 4 to
                    ' 3 and 3 to 2.
                    For i As Integer = 0 To e.RowIndex - checkedItems - 1
                        If i = 0 Then
                            MoveItem(-1, True)
                            Continue For
                        End If
                        MoveItem(-1)
                    Next
                    dgvBabs.FirstDisplayedScrollingRowIndex = dgvBabs.SelectedRows(0).Index
                Else
                    'Check the actual Item if no move direction
                    If needReset Then
                        Dim curValue As Boolean = CType(dgvBabs.Rows(e.RowIndex).Cells(0).Value, Boolean)
                        dgvBabs.Rows(e.RowIndex).Cells(0).Value = Not curValue
                    Else
                        ' The row already sits right after the checked block, so only the value is
                        ' flipped.
                        dgvBabs.CurrentCell.Value = Not CType(currentCell.Value, Boolean)
                    End If

                End If
            Else
                'unchecked so change place if necessary
                If checkedItems > e.RowIndex + 1 Then
                    ' Moves the unchecked row down to just after the remaining checked rows.
                    ' Example: 4 checked, uncheck row 1, two moves 1 to 2 and 2 to 3, leaving rows
                    ' 0 to 2 checked.
                    For i As Integer = 1 To checkedItems - e.RowIndex - 1
                        If i = 1 Then
                            MoveItem(1, True)
                            Continue For
                        End If
                        MoveItem(1)
                    Next
                Else
                    'Check the actual Item if no move direction
                    If needReset Then
                        Dim curValue As Boolean = CType(dgvBabs.Rows(e.RowIndex).Cells(0).Value, Boolean)
                        dgvBabs.Rows(e.RowIndex).Cells(0).Value = Not curValue
                    Else
                        dgvBabs.CurrentCell.Value = Not CType(currentCell.Value, Boolean)
                    End If

                End If

            End If
        End If
        ' Commits the checkbox edit, so the value stored on the row matches what the grid shows.
        dgvBabs.EndEdit()
    End Sub

    Private Sub CheckReadOnly(ByVal checkedItems As Integer, ByVal chkstate As Boolean, ByVal rowIndex As Integer)
        ' Locks rows when this check reaches the limit. Example: MaxCheckedItems 3 with 2 already
        ' checked gives 2 >= 2, so every unchecked row except the clicked one is grayed and made
        ' read-only.
        If Me.MaxCheckedItems > 0 And checkedItems >= Me.MaxCheckedItems - 1 And chkstate Then
            For Each row As DataGridViewRow In dgvBabs.Rows
                If Not CType(row.Cells(0).Value, Boolean) Then
                    If dgvBabs.Rows(rowIndex) Is row Then Continue For

                    row.ReadOnly = True
                    _readOnly = True

                    Dim cCell As DataGridViewCheckBoxCell = DirectCast(row.Cells(0), DataGridViewCheckBoxCell)
                    cCell.FlatStyle = FlatStyle.Flat
                    cCell.Style.ForeColor = Color.DarkGray
                    cCell.ReadOnly = True

                    Dim tCell As DataGridViewTextBoxCell = DirectCast(row.Cells(1), DataGridViewTextBoxCell)
                    tCell.Style.ForeColor = Color.DarkGray
                    tCell.ReadOnly = True
                End If

                dgvBabs.BeginEdit(True)
            Next
        End If
        ' Unchecking while rows are locked unlocks every read-only row and restores its normal
        ' look.
        If Not chkstate And _readOnly Then
            For Each row As DataGridViewRow In dgvBabs.Rows
                If row.ReadOnly Then
                    row.ReadOnly = False
                    _readOnly = False

                    Dim cCell As DataGridViewCheckBoxCell = DirectCast(row.Cells(0), DataGridViewCheckBoxCell)
                    cCell.FlatStyle = FlatStyle.Standard
                    cCell.Style.ForeColor = Color.Black

                    Dim tCell As DataGridViewTextBoxCell = DirectCast(row.Cells(1), DataGridViewTextBoxCell)
                    tCell.Style.ForeColor = Color.Black
                End If
            Next

        End If
    End Sub

    Private Sub tsmMoveUp_Click(sender As Object, e As EventArgs) Handles tsmMoveUp.Click
        ' The context menu delegates to the buttons, so the same boundary rules apply.
        cmdMoveUp.PerformClick()
    End Sub

    Private Sub tsmMoveDown_Click(sender As Object, e As EventArgs) Handles tsmMoveDown.Click
        cmdMoveDown.PerformClick()
    End Sub

#End Region

    Private Sub ctrlPeriods_SelectedPeriodsChanged() Handles ctrlPeriods.SelectedPeriodsChanged
        ' Stores the edited periods on the selected row's entry, where SelectionChanged reads them
        ' back and the serialization includes them.
        _babsList(dgvBabs.SelectedRows(0).Index).Periods = ctrlPeriods.SelectedPeriods
    End Sub

#Region "Events"
    Public Event SelectedDesignNodesChanged()
    Public Event EventBabsSelectionChanged()
    ''' <summary>
    ''' SelectedDesignNodesChanged is raised only through this method, whereas
    ''' EventBabsSelectionChanged is raised by the grid's selection handler.
    ''' </summary>
    Protected Sub OnSelectedDesignNodesChanged()
        RaiseEvent SelectedDesignNodesChanged()
    End Sub

#End Region
End Class
