Imports Ixtelix.Core 'for SRCategory, SRDescription, SRDefaultValue attributes
Imports Ixtelix.Obolus.Api 'periods enum
Imports System.Runtime.InteropServices 'for COM Interop attributes

''' <summary>
''' Controllo per la selezione/visualizzazione dei periodi
''' </summary>
''' <remarks></remarks>
<ComVisible(True), _
ComClass(ControlPeriods.ClassId, ControlPeriods.InterfaceId, ControlPeriods.EventsId), _
ProgId("Obolus.ControlPeriods")> _
Public Class ControlPeriods

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        _selectedPeriods = 0
        _firstSelectedPeriod = 0
        _lastSelectedPeriod = 0
        _calculatedPeriods = 0
        _ctrlPeriodsMaskType = CtrlPeriodsMaskType.Checkboxes

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        PeriodsGroupBox.Text = ResMngr.Get("ControlPeriodsTitleDefaultValue")
        ' These keys match the SRDefaultValue attributes of FromLabelTitle and ToLabelTitle. They
        ' must be set after InitializeComponent, which creates the labels.
        FromLabel.Text = ResMngr.Get("ControlPeriodsFromLabelTitleDefaultValue")
        ToLabel.Text = ResMngr.Get("ControlPeriodsToLabelTitleDefaultValue")
        OnCreateControl()
    End Sub

#End Region

#Region " Private members "

    ''' <summary>
    ''' Period sets are bit masks where bit i, from 0 to 27, is one period and 0 means no period.
    ''' </summary>
    Private _selectedPeriods As Periods
    Private _firstSelectedPeriod As Periods
    Private _lastSelectedPeriod As Periods
    Private _calculatedPeriods As Periods
    Private _ctrlPeriodsMaskType As CtrlPeriodsMaskType
    ''' <summary>
    ''' Maps a row index in lstPeriods to the single period bit shown in that row. It is filled only
    ''' in checkbox mode and recreated by each Init.
    ''' </summary>
    Private _itemValues As Generic.Dictionary(Of Integer, Integer)

#End Region

#Region " Protected properties "

#Region " CalculatedPeriods "
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.Localizable(False), _
    System.ComponentModel.Bindable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlPeriodsCalculatedPeriodsDescription")> _
    Public ReadOnly Property CalculatedPeriods() As Periods
        Get
            Return _calculatedPeriods
        End Get
    End Property
#End Region

#Region " SelectedPeriods "
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.Localizable(False), _
    System.ComponentModel.Bindable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlPeriodsSelectedPeriodsDescription")> _
    Public Property SelectedPeriods() As Periods
        Get
            Return _selectedPeriods
        End Get
        Set(ByVal value As Periods)
            ' Only stores the value: the lists are not redrawn and SelectedPeriodsChanged is not
            ' raised. To show a selection, pass it to Init.
            _selectedPeriods = value
        End Set
    End Property
#End Region

#Region " FirstSelectedPeriod "
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.Localizable(False), _
     System.ComponentModel.Bindable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     SRDescription(GetType(ResMngr), "ControlPeriodsFirstSelectedPeriodDescription")> _
    Public ReadOnly Property FirstSelectedPeriod() As Periods
        Get
            Return _firstSelectedPeriod
        End Get
    End Property
#End Region

#Region " SecondSelectedPeriod "
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.Localizable(False), _
     System.ComponentModel.Bindable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     SRDescription(GetType(ResMngr), "ControlPeriodsLastSelectedPeriodDescription")> _
    Public ReadOnly Property LastSelectedPeriod() As Periods
        Get
            Return _lastSelectedPeriod
        End Get
    End Property
#End Region

#End Region

#Region " Public Properties "

#Region " FromLabelTitle "
    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Localizable(True), _
     System.ComponentModel.Bindable(True), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), _
     SRDescription(GetType(ResMngr), "ControlPeriodsFromLabelTitleDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlPeriodsFromLabelTitleDefaultValue"), _
     SRCategory(GetType(ResMngr), "Layout")> _
    Public Property FromLabelTitle() As String
        Get
            Return FromLabel.Text
        End Get
        Set(ByVal Value As String)
            FromLabel.Text = value
        End Set
    End Property
#End Region

#Region " ToLabelTitle "
    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Localizable(True), _
     System.ComponentModel.Bindable(True), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), _
     SRDescription(GetType(ResMngr), "ControlPeriodsToLabelTitleDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlPeriodsToLabelTitleDefaultValue"), _
     SRCategory(GetType(ResMngr), "Layout")> _
    Public Property ToLabelTitle() As String
        Get
            Return ToLabel.Text
        End Get
        Set(ByVal Value As String)
            ToLabel.Text = value
        End Set
    End Property
#End Region

#Region " Title "
    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Localizable(True), _
     System.ComponentModel.Bindable(True), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), _
     SRDescription(GetType(ResMngr), "ControlPeriodsTitleDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlPeriodsTitleDefaultValue"), _
     SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property Title() As String
        Get
            Return PeriodsGroupBox.Text
        End Get
        Set(ByVal Value As String)
            PeriodsGroupBox.Text = value
        End Set
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Builds the view for the chosen mode. CalculatedPeriods is the set of periods offered and
    ''' SelectedPeriods the set shown as chosen. Calling Init again rebuilds the view from scratch.
    ''' </summary>
    Public Sub Init(ByVal CalculatedPeriods As Periods, _
        Optional ByVal SelectedPeriods As Periods = 0, _
        Optional ByVal CtrlPeriodsMaskType As CtrlPeriodsMaskType = CtrlPeriodsMaskType.Checkboxes)

        _calculatedPeriods = CalculatedPeriods
        _itemValues = New Generic.Dictionary(Of Integer, Integer)
        _selectedPeriods = SelectedPeriods
        _ctrlPeriodsMaskType = CtrlPeriodsMaskType

        SuspendLayout()

        ' ComboboxPanel and CheckboxPanel fill the same area, so only the one brought to the front
        ' is seen. FromToPanel lies inside CheckboxPanel over lstPeriods and is hidden in the
        ' other modes.
        Select Case _ctrlPeriodsMaskType
            Case Global.Ixtelix.Obolus.Controls.CtrlPeriodsMaskType.FromToComboboxes
                CheckboxPanel.BringToFront()
                FromToPanel.BringToFront()
                FromToPanel.Visible = True
                PeriodFromComboBox.DisplayMember = "Name"
                PeriodFromComboBox.ValueMember = "Value"
                PeriodToComboBox.DisplayMember = "Name"
                PeriodToComboBox.ValueMember = "Value"
                If Not CalculatedPeriods = Periods.None Then
                    PeriodFromComboBox.DataSource = GetListFromPeriodValue(CalculatedPeriods)
                Else
                    PeriodFromComboBox.DataSource = Nothing
                    PeriodToComboBox.DataSource = Nothing
                End If
                ' The lowest selected bit becomes From and the highest becomes To. From is set
                ' first because changing it rebuilds the To list, which would drop a To value set
                ' earlier. Gaps are not kept: the range covers every offered period in between.
                ' For example, SelectedPeriods 1 Or 8 with all bits offered gives From 1 and To 8,
                ' which RecalculatePeriods turns into 15.
                If Not SelectedPeriods = Periods.None Then
                    Dim outputList As Generic.List(Of PeriodItem) = GetListFromPeriodValue(SelectedPeriods)
                    PeriodFromComboBox.SelectedValue = outputList.Item(0).Value
                    PeriodToComboBox.SelectedValue = outputList.Item(outputList.Count - 1).Value
                End If
            Case Global.Ixtelix.Obolus.Controls.CtrlPeriodsMaskType.Checkboxes
                CheckboxPanel.BringToFront()
                FromToPanel.Visible = False
                With lstPeriods
                    .Items.Clear()

                    Dim i As Integer
                    Dim currentValue As Integer
                    ' Bit i is offered when OR-ing it into CalculatedPeriods leaves the value
                    ' unchanged, that is, when the bit is already set. Rows are added in rising
                    ' bit order, so with CalculatedPeriods 5, row 0 maps to 1 and row 1 maps to 4.
                    For i = 0 To 27
                        ' Math.Pow returns a Double that is narrowed to Integer here; 2^27 =
                        ' 134217728 still fits.
                        currentValue = Math.Pow(2, i)
                        If (currentValue Or CalculatedPeriods) = CalculatedPeriods Then
                            ' The key is the row index the item is about to get, so it must be
                            ' read before .Items.Add.
                            _itemValues.Add(lstPeriods.Items.Count, currentValue)
                            If (currentValue Or SelectedPeriods) = SelectedPeriods Then
                                .Items.Add(ResMngr.Get("Periods_" & CType(currentValue, Periods).ToString()), True)
                            Else
                                .Items.Add(ResMngr.Get("Periods_" & CType(currentValue, Periods).ToString()), False)
                            End If
                        End If
                    Next
                End With
            Case Global.Ixtelix.Obolus.Controls.CtrlPeriodsMaskType.SingleCombobox
                ComboboxPanel.BringToFront()
                FromToPanel.Visible = False
                PeriodComboBox.DisplayMember = "Name"
                PeriodComboBox.ValueMember = "Value"
                If Not CalculatedPeriods = Periods.None Then
                    PeriodComboBox.DataSource = GetListFromPeriodValue(CalculatedPeriods)
                Else
                    PeriodComboBox.DataSource = Nothing
                End If
        End Select

        ResumeLayout()
        Update()

    End Sub

#Region " FromToPanel manipulation Properties/methods "

#Region " members "

    Private _lblTop As Label
    Private _lblBottom As Label

#End Region


#Region " AddLabel "
    ''' <summary>
    ''' Adds a full-width label above the From/To rows, or only updates its text when the tracked
    ''' label has the same name. Does nothing unless FromToPanel is visible; Visible also reads
    ''' False while any parent is hidden, so calls made before the control is shown are ignored. A
    ''' different name inserts a further row, and only the newest label is tracked.
    ''' </summary>
    Public Sub AddLabelOnTop(ByVal lblName As String, ByVal lblText As String)

        If FromToPanel.Visible Then


            If Not _lblTop Is Nothing AndAlso _lblTop.Name = lblName Then
                If Not _lblTop.Text = lblText Then
                    With FromToPanel.Controls
                        If .Contains(_lblTop) Then
                            Dim ind As Integer = .IndexOf(_lblTop)
                            .Item(ind).Text = lblText
                        End If
                    End With
                End If
            Else
                Dim newLabel As New Label

                With FromToPanel
                    ' Every existing control moves down one row to free row 0. The new row is
                    ' fixed at 20 pixels, while the From/To rows keep their percentage sizes.
                    .RowStyles.Insert(0, New System.Windows.Forms.RowStyle(SizeType.Absolute))
                    .RowCount = .RowCount + 1
                    For Each c As Control In FromToPanel.Controls
                        If FromToPanel.GetRow(c) >= 0 Then
                            FromToPanel.SetRow(c, FromToPanel.GetRow(c) + 1)
                        End If
                    Next
                    .RowStyles.Item(0).Height = 20
                    newLabel.Text = lblText
                    newLabel.TextAlign = ContentAlignment.MiddleRight
                    newLabel.Name = lblName

                    .Controls.Add(newLabel, 0, 0)
                    .SetColumnSpan(newLabel, 2)
                    newLabel.Dock = DockStyle.Top

                    .Update()
                    _lblTop = newLabel
                End With

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same rules as AddLabelOnTop, but the row is appended after the last row, so no existing
    ''' control moves.
    ''' </summary>
    Public Sub AddLabelOnBottom(ByVal lblName As String, ByVal lblText As String)
        If FromToPanel.Visible Then
            If Not _lblBottom Is Nothing AndAlso _lblBottom.Name = lblName Then
                If Not _lblBottom.Text = lblText Then
                    With FromToPanel.Controls
                        If .Contains(_lblBottom) Then
                            Dim ind As Integer = .IndexOf(_lblBottom)
                            .Item(ind).Text = lblText
                        End If
                    End With
                End If
            Else
                Dim newLabel As New Label
                With FromToPanel
                    .RowStyles.Add(New System.Windows.Forms.RowStyle(SizeType.Absolute))
                    .RowCount = .RowCount + 1
                    .RowStyles.Item(.RowCount - 1).Height = 20
                    newLabel.Text = lblText
                    newLabel.TextAlign = ContentAlignment.MiddleRight
                    newLabel.Name = lblName

                    .Controls.Add(newLabel, 0, .RowCount - 1)
                    .SetColumnSpan(newLabel, 2)
                    newLabel.Dock = DockStyle.Top

                    .Update()
                    _lblBottom = newLabel
                End With

            End If

        End If

    End Sub
#End Region

#Region " RemoveLabel "
    ''' <summary>
    ''' Drops the last row and every control in it. Only the bottom label is forgotten; a label
    ''' added on top stays.
    ''' </summary>
    Public Sub RemoveLabelOnBottom()
        If Not _lblBottom Is Nothing AndAlso FromToPanel.Visible Then
            With FromToPanel
                Dim tlpColumnCount As Integer = .ColumnCount
                Dim rowToRemove As Integer = .RowCount - 1
                .RowStyles.RemoveAt(rowToRemove)
                For i As Integer = 0 To tlpColumnCount - 1
                    Dim toRemove As Control = .GetControlFromPosition(i, rowToRemove)
                    .Controls.Remove(toRemove)
                Next
                For j As Integer = rowToRemove + 1 To .RowCount - 1
                    For i As Integer = 0 To .ColumnCount - 1
                        Dim toMove As Control = .GetControlFromPosition(i, j)
                        If Not toMove Is Nothing Then
                            .SetRow(toMove, j - 1)
                        End If
                    Next
                Next
                .RowCount -= 1

                _lblBottom = Nothing
            End With

        End If
    End Sub
#End Region

#End Region

#Region " Events "

    ''' <summary>
    ''' Row object for the combo boxes. DisplayMember and ValueMember in Init name the properties
    ''' Name and Value, so renaming them breaks the binding.
    ''' </summary>
    Private Class PeriodItem

        Private _name As String
        Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Private _value As Periods
        Property Value() As Periods
            Get
                Return _value
            End Get
            Set(ByVal value As Periods)
                _value = value
            End Set
        End Property

        Sub New()
            Me.New("", 0)
        End Sub

        Sub New(ByVal name As String, ByVal value As Periods)
            _name = name
            _value = value
        End Sub

    End Class

    Public Event SelectedPeriodsChanged()

    ''' <summary>
    ''' Resource keys are "Periods_" followed by the enum member name. Init and
    ''' GetListFromPeriodValue build the same key, so every single period bit needs such a resource.
    ''' </summary>
    Public Shared Function GetPeriodName(ByVal period As Periods) As String
        Return ResMngr.Get(String.Concat("Periods_", period.ToString()))
    End Function

    Private Function GetListFromPeriodValue(ByVal totalPeriod As Periods) As Generic.List(Of PeriodItem)
        Return GetListFromPeriodValue(totalPeriod, 0)
    End Function

    ''' <summary>
    ''' Lists every bit of totalPeriod, in rising order, whose value is at least startPeriod. For
    ''' totalPeriod 15 and startPeriod 4 the list holds 4 and 8; a startPeriod of 0 keeps all bits.
    ''' </summary>
    Private Function GetListFromPeriodValue(ByVal totalPeriod As Periods, ByVal startPeriod As Periods) As Generic.List(Of PeriodItem)
        Dim outputList As New Generic.List(Of PeriodItem)

        Dim i As Short
        Dim currentValue As Integer
        For i = 0 To 27
            currentValue = Math.Pow(2, i)
            If (currentValue Or totalPeriod) = totalPeriod _
            And currentValue >= startPeriod Then
                outputList.Add(New PeriodItem(ResMngr.Get("Periods_" & CType(currentValue, Periods).ToString()), currentValue))
            End If
        Next

        Return outputList

    End Function

    ''' <summary>
    ''' The To list only offers periods from the chosen From onward, so the range can never run
    ''' backwards. It is rebuilt from all offered periods on every From change.
    ''' </summary>
    Private Sub PeriodsFromComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodFromComboBox.SelectedIndexChanged

        PeriodToComboBox.DataSource = GetListFromPeriodValue(CalculatedPeriods, CType(PeriodFromComboBox.SelectedValue, Periods))

    End Sub

#Region " RecalculatePeriods and related sub(s) "
    Private Sub PeriodToComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodToComboBox.SelectedIndexChanged

        RecalculatePeriods(sender, e)
    End Sub

    ''' <summary>
    ''' ORs the From list items from the From row onward until the sum reaches the To value. This
    ''' only works because the From list is in rising single-bit order, as GetListFromPeriodValue
    ''' builds it. For example, with offered bits 1, 2, 4 and 8, From 2 and To 8, the sum goes 2,
    ''' then 6, then 14 and stops.
    ''' </summary>
    Private Sub RecalculatePeriods(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Both values are Nothing while a list has no data source, for example after Init with no
        ' offered periods.
        If Not PeriodFromComboBox.SelectedValue Is Nothing AndAlso Not PeriodToComboBox.SelectedValue Is Nothing _
        AndAlso PeriodFromComboBox.Items.Count > 0 Then
            _firstSelectedPeriod = CType(PeriodFromComboBox.SelectedValue, Periods)
            _lastSelectedPeriod = CType(PeriodToComboBox.SelectedValue, Periods)

            _selectedPeriods = 0

            Dim i As Short = PeriodFromComboBox.SelectedIndex
            While _selectedPeriods < CInt(PeriodToComboBox.SelectedValue)
                _selectedPeriods = _selectedPeriods Or CType(PeriodFromComboBox.Items(i), PeriodItem).Value
                i += 1
            End While

            RaiseEvent SelectedPeriodsChanged()
        End If

    End Sub

    ''' <summary>
    ''' The single combo box yields exactly one period bit; FirstSelectedPeriod and
    ''' LastSelectedPeriod are not updated in this mode.
    ''' </summary>
    Private Sub PeriodComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PeriodComboBox.SelectedIndexChanged
        _selectedPeriods = PeriodComboBox.SelectedValue
        OnSelectedPeriodsChanged()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole bit set from the checked rows on each change. CheckedIndices is in rising
    ''' row order and rows are in rising bit order, so the first checked row is the lowest period
    ''' and the last is the highest. With nothing checked the set is empty, while
    ''' FirstSelectedPeriod and LastSelectedPeriod keep their previous values. Before Init the list
    ''' is empty, so _itemValues is never read.
    ''' </summary>
    Private Sub lstPeriods_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstPeriods.SelectedIndexChanged
        _selectedPeriods = Periods.None
        With lstPeriods
            If .CheckedIndices.Count > 0 Then
                _firstSelectedPeriod = CType(_itemValues(.CheckedIndices(0)), Periods)

                Dim period As Integer
                For Each period In .CheckedIndices
                    _selectedPeriods = _selectedPeriods Or CType(_itemValues(period), Periods)
                Next period


                _lastSelectedPeriod = CType(_itemValues(.CheckedIndices(.CheckedIndices.Count - 1)), Periods)
            End If
        End With

        RaiseEvent SelectedPeriodsChanged()
    End Sub

    ''' <summary>
    ''' The space key toggles the highlighted row without changing the selected index. The list
    ''' is only in use in checkbox mode.
    ''' </summary>
    Private Sub PeriodsListBox_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lstPeriods.KeyUp
        If e.KeyCode = Keys.Space AndAlso _ctrlPeriodsMaskType = CtrlPeriodsMaskType.Checkboxes Then
            lstPeriods_SelectedIndexChanged(sender, e)
        End If
    End Sub
#End Region

#End Region

#Region " Protected Methods "

#Region " GetPeriodBegin "
    ''' <summary>
    ''' Calcola la data minima tra i periodi selezionati
    ''' </summary>
    ''' <param name="beginDate">Data di inizio diagnosi</param>
    ''' <param name="period">Periodi selezionati</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPeriodBegin(ByVal beginDate As Date, _
                                   ByVal period As Api.Periods) As Date

        ' Uses only the lowest set bit, since the loop returns on the first match. Bits 0 to 17
        ' start i months after beginDate, bit 18+k starts 3k months after, bit 24+k starts 6k
        ' months after, and bit 27 starts at beginDate. The result moves to day 1 of its month but
        ' never falls before beginDate: with beginDate on the 15th, bit 0 gives beginDate itself
        ' and bit 1 gives the 1st of the next month. With no bit set, beginDate is returned.
        Dim refDate As Date
        Dim currentValue As Integer
        For i As Integer = 0 To 27
            currentValue = Math.Pow(2, i)
            If (currentValue Or period) = period Then
                Select Case i
                  Case 0 To 17 'From mesi singoli
                    refDate = beginDate.AddMonths(i)
                  Case 18 To 23 'From Trimestre
                    refDate = beginDate.AddMonths((i - 18) * 3)
                  Case 24 To 26 'Semestre
                    refDate = beginDate.AddMonths((i - 24) * 6)
                  Case 27 'Anno
                    refDate = beginDate
                End Select
                refDate = New Date(refDate.Year, refDate.Month, 1) ' setto al primo giorno

                'L'if iif serve per non selezionare mai una data prima di quella di inizio diagnosi
                Return IIf(refDate > beginDate, refDate, beginDate)
            End If
        Next
        Return beginDate
    End Function
#End Region

#Region " GetPeriodEnd "
    Public Shared Function GetPeriodEnd(ByVal beginDate As Date, _
                                    ByVal period As Periods) As Date
        ' Passes beginDate as endDate, which turns the upper cap off.
        Return GetPeriodEnd(beginDate, period, beginDate)
    End Function
    ''' <summary>
    ''' Calcola la data massima tra i periodi selezionati
    ''' </summary>
    ''' <param name="beginDate">Data di inizio diagnosi (data di riferimento)</param>
    ''' <param name="period">Periodi selezionati</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPeriodEnd(ByVal beginDate As Date, _
                                    ByVal period As Periods, _
                                    ByVal endDate As Date) As Date

        ' Uses only the highest set bit. The last month of that period lies i months after
        ' beginDate for bits 0 to 17, 3k+2 months after for bit 18+k, 6k+5 months after for bit
        ' 24+k, and 11 months after for bit 27. The result is the last day of that month. For
        ' example, bit 19 ends 5 months after beginDate and bit 25 ends 11 months after.
        Dim refDate As Date
        Dim maxInd As Integer = -1

        For i As Integer = 0 To 27
            Dim currentValue As Integer = Math.Pow(2, i)
            If (currentValue Or period) = period Then
                maxInd = i
            End If
        Next

        ' With no bit set, maxInd stays -1, no case matches and refDate keeps the default Date
        ' value, so the result is the last day of that default month.
        Select Case maxInd
            Case 0 To 17 'From mesi singoli
                refDate = beginDate.AddMonths(maxInd)
            Case 18 To 23 'From Trimestre
                refDate = beginDate.AddMonths((maxInd - 18) * 3 + 2)
            Case 24 To 26 'Semestre
                refDate = beginDate.AddMonths((maxInd - 24) * 6 + 5)
            Case 27 'Anno
                refDate = beginDate.AddMonths(11)
        End Select
        refDate = New Date(refDate.Year, refDate.Month, Date.DaysInMonth(refDate.Year, refDate.Month)) 'setto all'ultimo giorno del mese

        'L'if iif serve per non selezionare mai una data dopo quella di fine diagnosi
        If endDate <> beginDate Then
            ' An endDate equal to beginDate means no cap, so a period whose end really equals
            ' beginDate cannot be capped.
            Return IIf(refDate < endDate, refDate, endDate)
        Else
            Return refDate
        End If

    End Function
#End Region

#End Region

    Protected Sub OnSelectedPeriodsChanged()
        RaiseEvent SelectedPeriodsChanged()
    End Sub

#Region " ** COM-interop-specific code below! ** "

    ' ATTENTION:
    ' The following block of code is required so that classic COM components and ActiveX
    ' software can register and connect to this control. Do NOT change the values below.

#Region " COM Registration Function(s) "

    ' COM Register Function
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), ComRegisterFunction()> _
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t, BitmapId.ToString())
    End Sub

    ' COM Unregister Function
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), ComUnregisterFunction()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    ' COM Registration Function for SCCM
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), Utilities.ComRegFileGenFunction()> _
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString())
    End Function

#End Region

    ' NOTE:    The value below is the toolbox bitmap resource ID.
    '          It must match the resource name of your bitmap, minus the extension.     
    ' WARNING: If the resource name is wrong, VS.NET will SILENTLY load an INCORRECT bitmap!
    Const BitmapId As Integer = 108

#Region " Shadow class for COM "

    ' ATTENTION:
    ' COM clients cannot access UserControl events directly. The following shadow definitions
    ' allow COM clients to handle events exactly as in VB6.

    ' The following block defines the class id, interface id, and events 
    ' id that allow COM client (like classic VB6 UserControl clients) to handle events.
    Public Const ClassId As String = "65E0690C-BA58-43AC-ADE1-2900E680E6F3"
    Public Const InterfaceId As String = "DFE7D24E-5B6A-43DC-BD49-7C82F595D1B2"
    Public Const EventsId As String = "4C279268-0C9F-417C-B17C-4D1C9FFABEA8"

#End Region

#Region " Control Events "

    ' Simulate the Click event.
    Public Shadows Event Click()
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    ' Simulate the DblClick event.
    Public Event DblClick()
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub

#End Region

#Region " Win/COM Shared Properties "

    ' Hide base's visible property
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    ' Hide the Control.Enabled property
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ' Add an ability to get/set the ForegroundColor property as an Integer
    Public Property ForegroundColor() As Integer
        Get
            ' COM hosts pass colors as OLE color integers, and these helpers convert them to and
            ' from Color.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ' Add an ability to get/set the BackgroundColor property as an Integer
    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ' Hide BackgroundImage
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            ' The getter always returns Nothing and the setter always clears the image, so no
            ' background image can stick.
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            If value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If

            MyBase.BackgroundImage = Nothing
        End Set
    End Property

#End Region

#Region " Win/COM Shared Methods "

    ' Hide the UserControl.Refresh method
    Public Overloads Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

#End Region

#Region " Win/COM Shared Focus Handling "

    ' Controls that receive the focus set focus to the parent UserControl, so the UserControl
    ' itself never keeps the focus. Focus changes of the child controls are tracked to raise
    ' Enter, Leave and validation events correctly, also for COM clients where the whole
    ' UserControl can lose the focus without notice in a Win32 message loop.

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Get the WM_SETFOCUS message when the control receives the focus from the container.
        ' This is not the only way to obtain the focus in ActiveX containers.
        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            Me.OnEnter(New EventArgs())
        Else

            ' Process WM_PARENTNOTIFY to detect WM_LBUTTONDOWN / WM_RBUTTONDOWN and raise Enter
            ' when the control did not have the focus yet.
            If m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY AndAlso (m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN) AndAlso Me.ContainsFocus = False Then
                Me.OnEnter(New EventArgs())
            Else
                ' In general, we should not do this, but avoid some crashes when the parent is a
                ' Windows Form/container with a UserControl that attempts to draw.
                If m.Msg = ActiveXControlHelpers.WM_DESTROY AndAlso IsDisposed = False AndAlso Disposing = False AndAlso RecreatingHandle = False Then
                    MyBase.Dispose()
                End If
            End If

        End If


        ' Always reached, so the base processing runs after Enter has been raised.
        MyBase.WndProc(m)
    End Sub

    ' Wire up handlers to handle changes of focus (see note above on Focus handling).
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        ' Every child added gets the focus handlers, so ValidationHandler runs whenever focus
        ' leaves any of them.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ' Our control is losing the focus if:
    ' 1. The focus is going to another control OR simply leaving the control (in a COM client). 
    ' OR
    ' 2. Something outside of our control altogether is receiving the focus (in a COM client).
    Friend Shadows Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.ContainsFocus = False Then
            Me.OnLeave(e) ' Called only when the whole UserControl loses the focus, not once for each
            ' control we left within this UserControl.

            Dim ea As New System.ComponentModel.CancelEventArgs
            If Me.CausesValidation Then
                Me.OnValidating(ea)

                ' If validation failed, reset the focus. This may or may be not visible depending on how
                ' we got here, but will not steal focus.
                If ea.Cancel Then
                    If Me.ActiveControl IsNot Nothing Then Me.ActiveControl.Focus()
                    ' Returning here skips OnValidated, so Validated fires only when validation
                    ' was not cancelled.
                    Return
                End If

                Me.OnValidated(e)
            End If
        End If

    End Sub

#End Region

#End Region

End Class
