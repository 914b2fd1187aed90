Imports System.ComponentModel
Imports System.IO
Imports System.Linq.Dynamic
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Utilities

''' <summary>
''' COM hosts find the control by this ProgId and these GUIDs, so they must stay stable once
''' registered.
''' </summary>
<ProgId("Obolus.ControlSelNodesDiff"),
 ComVisible(True),
 ComClass(ControlSelNodesDiff.ClassId, ControlSelNodesDiff.InterfaceId, ControlSelNodesDiff.EventsId)>
Public Class ControlSelNodesDiff


#Region " Constructor and destructor "

    ''' <summary>
    ''' The resource texts replace the designer texts set in InitializeComponent.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        '
        ' Add any initialization after the InitializeComponent() call.
        grpDesignNodes.Text = ResMngr.Get("ControlSelNodesDiffTitleDefaultValue")
        lblLiveSearch.Text = ResMngr.Get("ControlSelNodesDiffLiveSearchLabelDefVal")
        dgvTxtDescription.HeaderText = ResMngr.Get("ControlSelNodesDiffdgvTxtDescrTitleDefVal")
        dgvCheckboxDiff.HeaderText = ResMngr.Get("ControlSelNodesDiffdgvChkDiffTitleDefVal")
        dgvCheckboxDiffPercent.HeaderText = ResMngr.Get("ControlSelNodesDiffdgvChkDiffPercTitleDefVal")
        dgvTxtDescription.ToolTipText = ResMngr.Get("ControlSelNodesDiffdgvTxtDescrTooltipDefVal")
        dgvCheckboxDiff.ToolTipText = ResMngr.Get("ControlSelNodesDiffdgvCkxDiffTooltipDefVal")
        dgvCheckboxDiffPercent.ToolTipText = ResMngr.Get("ControlSelNodesDiffdgvCkxDiffPerTooltipDefVal")
        tsmMoveUp.Text = ResMngr.Get("tsmMoveUpText")
        tsmMoveDown.Text = ResMngr.Get("tsmMoveDownText")
    End Sub

#End Region

#Region "Constructor xml definition"
    ''' <summary>
    ''' This must match the start of the serializer output exactly. StringWriter reports UTF-16,
    ''' hence the encoding attribute.
    ''' </summary>
    Private _xmlDef As String = _
        "<?xml version=""1.0"" encoding=""utf-16""?>" & _
        "<NDS xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">"
#End Region

#Region " Properties "


    Dim _OboApp As Application
    <Browsable(False), Localizable(False), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
     SRDescription(GetType(ResMngr), "ControlDesignNodesOboApp")>
    Public Property OboApp() As Application
        Get
            Return _OboApp
        End Get
        Set(ByVal Value As Application)
            _OboApp = Value
        End Set
    End Property

    Dim _docProperty As String

    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
    SRDescription(GetType(ResMngr), "ControlSelNodesDiffDocPropertyDescription")>
    Public Property DocProperty() As String
        Get
            ' The getter rebuilds the value from the current ticks, overwriting whatever the
            ' setter stored. The setter's value is only applied when DesignNodes is next assigned,
            ' because FillGrid reads _docProperty.
            _docProperty = GetDocProperty()
            Return _docProperty
        End Get
        Set(ByVal Value As String)
            _docProperty = Value
        End Set
    End Property

#End Region

#Region "XML serialization and deserialization"
    ''' <summary>
    ''' Extracts document property
    ''' </summary>
    ''' <param name="prop">xml serialized DesignNodeViewModels data</param>
    ''' <returns>Deserialized DesignNodeViewModels data</returns>
    ''' <remarks></remarks>
    Private Function ExtractDocProperty(ByVal prop As String) As DesignNodeViewModels
        If String.IsNullOrWhiteSpace(prop) Then Return Nothing
        'Data prepare
        Dim xmlSerial As New XmlSerializer(GetType(DesignNodeViewModels))
        ' The stored text has this prefix stripped by GetDocProperty, so it is put back before
        ' parsing. A stored value that still holds its declaration (GetDocProperty keeps the
        ' whole document when the serializer wrote the root start tag differently) is read as is.
        If Not prop.Contains("<?xml") Then prop = _xmlDef & prop
        Dim strReader As New StringReader(prop)
        Dim xmlReader As New XmlTextReader(strReader)
        ' A DTD in the stored text makes reading throw instead of being processed.
        xmlReader.DtdProcessing = DtdProcessing.Prohibit
        'Deserialize xml definition
        Return DirectCast(xmlSerial.Deserialize(xmlReader), DesignNodeViewModels)
    End Function

    ''' <summary>
    ''' Gets the property that must be written in the document property
    ''' </summary>
    ''' <returns>String that contains XML definition for selected nodes</returns>
    ''' <remarks></remarks>
    Private Function GetDocProperty() As String

        If SelectedDesignNodesList Is Nothing Then Return Nothing

        'Data prepare
        Dim xmlSerial As New XmlSerializer(GetType(DesignNodeViewModels))
        Dim wstr As New StringWriter
        Dim xmlw As New XmlTextWriter(wstr)
        xmlw.Formatting = Formatting.None
        'Serialize xml definition
        xmlSerial.Serialize(xmlw, SelectedDesignNodesList)
        Dim tmpxmlDef As String = wstr.ToString()

        'Check if is an empty data for xml definition... 
        If tmpxmlDef.IndexOf("<SN ") < 0 Then Return ""

        'Clear xml definition tags
        If tmpxmlDef.IndexOf(_xmlDef) < 0 Then
            Return tmpxmlDef
        Else
            ' This assumes the prefix sits at the very start, which is where the serializer writes
            ' it. What remains is the child elements and the closing root tag.
            tmpxmlDef = tmpxmlDef.Substring(_xmlDef.Length)
            Return tmpxmlDef
        End If
    End Function
#End Region

#Region " Game Properties "

    Dim _designNodes As DesignNodes
    Dim _unfilteredDesignNodes As DesignNodes
    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
    SRDescription(GetType(ResMngr), "ControlSelNodesDiffDesignNodesDescription")>
    Public Property DesignNodes() As DesignNodes
        Get
            Return _designNodes
        End Get
        Set(ByVal value As DesignNodes)
            ' OboApp must be set first. Assigning Nothing empties the rows but keeps the previous
            ' DesignNodes value.
            If OboApp Is Nothing Then Throw New InvalidOperationException("Es muss zuerst ein OBOLUS Applikations Objekt gesetzt werden!")
            If value Is Nothing Then
                _colList.Clear()
                Return
            End If

            _unfilteredDesignNodes = value
            If String.IsNullOrWhiteSpace(Filter) Then
                _designNodes = value
            Else
                ' The Filter string is a Dynamic LINQ predicate over the nodes. The design is
                ' taken from the first node of the unfiltered set, so value must hold at least one
                ' node.
                Dim filteredDesignNodeList = value.AsQueryable().Where(Filter)
                _designNodes = New DesignNodes(OboApp, value.Item(0).Design, filteredDesignNodeList.AsEnumerable)
            End If
            FillGrid()
        End Set
    End Property


    Dim _filter As String
    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffFilterDescription")>
    Public Property Filter() As String
        Get
            Return _filter
        End Get
        Set(ByVal value As String)
            _filter = value
            ' Re-assigning the last unfiltered set re-runs the filter and rebuilds the rows, so
            ' nodes dropped by an earlier filter can come back.
            If _unfilteredDesignNodes IsNot Nothing Then DesignNodes = _unfilteredDesignNodes
        End Set
    End Property

    Private _colList As New BindingList(Of DesignNodeViewModel)
    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
    SRDescription(GetType(ResMngr), "ControlSelNodesDiffSelectedDesignNodesListDescription")>
    Private ReadOnly Property SelectedDesignNodesList() As DesignNodeViewModels
        Get
            ' This holds the ticked view models in _colList order and is never Nothing, only
            ' possibly empty.
            Dim lst = New DesignNodeViewModels
            For Each nd As DesignNodeViewModel In _colList
                If nd.Selected Then lst.Add(nd)
            Next
            Return lst
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffSelectedDesignNodesDescription")>
    Public ReadOnly Property SelectedDesignNodes() As DesignNodes
        Get
            If OboApp Is Nothing Then Throw New InvalidOperationException("Es muss zuerst ein OBOLUS Applikations Objekt gesetzt werden!")

            Dim list As New List(Of DesignNode)

            For Each nd As DesignNodeViewModel In _colList
                If nd.Selected Then list.Add(nd.DesignNode)
            Next

            ' With nothing ticked, the design comes from the first node of DesignNodes, if any,
            ' and the result is an empty collection.
            Dim design = If(Me.DesignNodes IsNot Nothing AndAlso Me.DesignNodes.Count > 0, Me.DesignNodes.Item(0).Design, Nothing)
            If list.Count > 0 Then design = list(0).Design
            Return New DesignNodes(OboApp, design, list)
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffSelectedDiffDescription")>
    Public ReadOnly Property SelectedDiff() As DesignNodes
        Get
            If OboApp Is Nothing Then Throw New InvalidOperationException("Es muss zuerst ein OBOLUS Applikations Objekt gesetzt werden!")

            Dim list As New List(Of DesignNode)

            For Each nd As DesignNodeViewModel In _colList
                If nd.DiffValue Then list.Add(nd.DesignNode)
            Next

            Dim design = If(Me.DesignNodes IsNot Nothing AndAlso Me.DesignNodes.Count > 0, Me.DesignNodes.Item(0).Design, Nothing)
            If list.Count > 0 Then design = list(0).Design
            Return New DesignNodes(OboApp, design, list)
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffSelectedDiffPercDescription")>
    Public ReadOnly Property SelectedDiffPerc() As DesignNodes
        Get
            If OboApp Is Nothing Then Throw New InvalidOperationException("Es muss zuerst ein OBOLUS Applikations Objekt gesetzt werden!")

            Dim list As New List(Of DesignNode)

            For Each nd As DesignNodeViewModel In _colList
                If nd.DiffPercentage Then list.Add(nd.DesignNode)
            Next

            Dim design = If(Me.DesignNodes IsNot Nothing AndAlso Me.DesignNodes.Count > 0, Me.DesignNodes.Item(0).Design, Nothing)
            If list.Count > 0 Then design = list(0).Design
            Return New DesignNodes(OboApp, design, list)
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
    SRDescription(GetType(ResMngr), "ControlSelNodesErrorTextDescription")>
    Public ReadOnly Property ErrorText() As String
        Get
            Dim ret As String = Nothing
            ' This is Nothing when at least one node is ticked. It needs OboApp, through
            ' SelectedDesignNodes.
            If SelectedDesignNodes.Count < 1 Then ret = ResMngr.Get("ControlSelNodesErrorTextZeroNodes")
            Return ret
        End Get
    End Property


#End Region

#Region " Apparence properties "

    Private Sub RemoveRow(ByVal paneltoRemove As TableLayoutPanel, ByVal parentPanel As TableLayoutPanel, ByVal hideRow As Boolean, ByVal oldPanelHeight As Integer)
        If hideRow Then
            paneltoRemove.Visible = False
            parentPanel.RowStyles(0).Height = 0
        Else
            paneltoRemove.Visible = True
            parentPanel.RowStyles(0).Height = oldPanelHeight

        End If


    End Sub

    Private Sub RemoveDiffColumns()
        ' This only hides the columns; nothing here shows them again.
        If Not DiffColumnsVisible Then
            dgvDesignNodes.Columns("dgvCheckboxDiff").Visible = False
            dgvDesignNodes.Columns("dgvCheckboxDiffPercent").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Gets or sets the title at the ControlGroup.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
    SRDescription(GetType(ResMngr), "ControlSelNodesDiffTitleDescription"),
    SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")>
    Public Property Title() As String
        Get
            Return grpDesignNodes.Text
        End Get
        Set(ByVal Value As String)
            grpDesignNodes.Text = Value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvTxtDescriptionTitleDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvTxtDescrTitleDefVal"), SRCategory(GetType(ResMngr), "Appearance")>
    Public Property dgvTxtDescriptionTitle() As String
        Get
            Return dgvTxtDescription.HeaderText
        End Get
        Set(ByVal Value As String)
            dgvTxtDescription.HeaderText = Value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvCheckboxDiffTitleDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvChkDiffTitleDefVal"), SRCategory(GetType(ResMngr), "Appearance")>
    Public Property dgvCheckboxDiffTitle() As String
        Get
            Return dgvCheckboxDiff.HeaderText
        End Get
        Set(ByVal Value As String)
            dgvCheckboxDiff.HeaderText = Value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvCheckboxDiffPercentTitleDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvChkDiffPercTitleDefVal"), SRCategory(GetType(ResMngr), "Appearance")>
    Public Property dgvCheckboxDiffPercentTitle() As String
        Get
            Return dgvCheckboxDiffPercent.HeaderText
        End Get
        Set(ByVal Value As String)
            dgvCheckboxDiffPercent.HeaderText = Value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvTxtDescriptionTooltipTextDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvTxtDescrTooltipDefVal"), SRCategory(GetType(ResMngr), "Appearance")>
    Public Property dgvTxtDescriptionTooltipText() As String
        Get
            Return dgvTxtDescription.ToolTipText
        End Get
        Set(ByVal Value As String)
            dgvTxtDescription.ToolTipText = Value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvCheckboxDiffTooltipTextDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvCkxDiffTooltipDefVal"), SRCategory(GetType(ResMngr), "Appearance")>
    Public Property dgvCheckboxDiffTooltipText() As String
        Get
            Return dgvCheckboxDiff.ToolTipText
        End Get
        Set(ByVal Value As String)
            dgvCheckboxDiff.ToolTipText = Value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvCheckboxDiffPercentTooltipTextDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvCkxDiffPerTooltipDefVal"), SRCategory(GetType(ResMngr), "Appearance")>
    Public Property dgvCheckboxDiffPercentTooltipText() As String
        Get
            Return dgvCheckboxDiffPercent.ToolTipText
        End Get
        Set(ByVal Value As String)
            dgvCheckboxDiffPercent.ToolTipText = Value
        End Set
    End Property

    ''' <summary>
    ''' LiveSearch Label: Description
    ''' </summary>
    Dim _liveSearchEnabled As Boolean
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffLiveSearchLabelDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffLiveSearchLabelDefVal"), SRCategory(GetType(ResMngr), "Layout")>
    Public Property LiveSearchLabel As String
        Get
            Return lblLiveSearch.Text
        End Get
        Set(value As String)
            lblLiveSearch.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Zero or less means no limit on ticked rows.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffMaxCheckedItemsDescription"), SRCategory(GetType(ResMngr), "Layout")>
    Public Property MaxCheckedItems As Integer
        Get
            Return _maxCheckedItems
        End Get
        Set(value As Integer)
            _maxCheckedItems = value
        End Set
    End Property

    ''' <summary>
    ''' This is how many of the first nodes start ticked when no stored selection matches.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffStartupCheckedItemsDescription"), SRCategory(GetType(ResMngr), "Layout")>
    Public Property StartupCheckedItems As Integer
        Get
            Return _startupCheckedItems
        End Get
        Set(value As Integer)
            _startupCheckedItems = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffLiveSearchEnabledDescription"),
     DefaultValue(False), SRCategory(GetType(ResMngr), "Layout")>
    Public Overloads Property LiveSearchEnabled As Boolean
        Get
            Return _liveSearchEnabled
        End Get
        Set(value As Boolean)
            ' The negated value is passed as hideRow, so True shows the search row at 24 px and
            ' False hides it.
            RemoveRow(tlbLiveSearch, TableLayoutPanel3, Not value, 24)
            _liveSearchEnabled = value
        End Set
    End Property

    Dim _diffColumnsVisible As Boolean

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
     SRDescription(GetType(ResMngr), "ControlSelNodesDiffDiffColumnsVisibleDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffDiffColumnsVisibleDefaultValue"), SRCategory(GetType(ResMngr), "Layout")>
    Public Property DiffColumnsVisible As Boolean
        Get
            Return _diffColumnsVisible
        End Get
        Set(value As Boolean)
            _diffColumnsVisible = value
            RemoveDiffColumns()
        End Set
    End Property

#End Region

#Region " Methods "

    Private _maxCheckedItems As Integer
    Private _startupCheckedItems As Integer

    Private Sub FillGrid()
        _colList.Clear()
        ' Clearing the search raises TextChanged, so the grid is not left bound to a stale
        ' filtered list.
        cmdLiveSearchClear.PerformClick()

        If DesignNodes Is Nothing Then
            Return
        End If

        'Insert already checked nodes (from document property)
        Dim i As Integer = 0
        ' Stored nodes come first and in stored order, keeping their stored flags. Ids no longer
        ' present in DesignNodes are dropped silently.
        If Not String.IsNullOrWhiteSpace(_docProperty) Then
            Dim docNodes = ExtractDocProperty(_docProperty)
            If docNodes IsNot Nothing Then
                For Each cn As DesignNodeViewModel In docNodes
                    Dim dn = DesignNodes.ItemById(cn.DesignNodeId)
                    If dn IsNot Nothing Then
                        cn.DesignNode = dn
                        _colList.Add(cn)
                        i += 1
                        ' Once any stored node matches, the default ticks are switched off. The
                        ' property itself is overwritten, so later refills also use 0.
                        StartupCheckedItems = 0
                    End If
                Next
            End If
        End If


        'Insert other nodes that were not checked in _docProperty (if any)
        For Each d As DesignNode In DesignNodes
            Dim dn = d ' This is a reference to d, which is ok, because the execution is immediate
            ' This compares references, skipping nodes that were already added from the stored
            ' selection.
            If _colList.Where(Function(itm) itm.DesignNode Is dn).Count > 0 Then Continue For

            ' For example, name Base and id 7 give "Base (7)". This text is also what MoveItem
            ' matches rows by.
            Dim tmp As String = d.Name & " (" & d.Id & ")" 'New Version View
            i += 1
            'New version view
            If i <= StartupCheckedItems Then
                _colList.Add(New DesignNodeViewModel(d, tmp, True, False, False))
            Else
                _colList.Add(New DesignNodeViewModel(d, tmp, False, False, False))
            End If

        Next

        ' Binding raises DataBindingComplete, which applies the diff checkbox locks.
        dgvDesignNodes.DataSource = _colList
    End Sub

    Private Sub dgvDesignNodes_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDesignNodes.CellContentDoubleClick
        dgvDesignNodes_CellContentClick(sender, e)
    End Sub

    Private Sub dgvDesignNodes_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvDesignNodes.CellMouseDown
        ' Right-click selects the row, so the context menu moves the row under the mouse.
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            dgvDesignNodes.Rows(e.RowIndex).Selected = True
        End If
    End Sub

    Private Sub dgvDesignNodes_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvDesignNodes.DataBindingComplete
        CheckBoxState()
    End Sub

    ''' <summary>
    ''' Handles the item up/down movement
    ''' </summary>
    ''' <param name="direction"></param>
    Private Sub MoveItem(ByVal direction As Integer, Optional clicked As Boolean = False)
        ' This is whatever the grid is bound to. During a live search that is a filtered copy, so
        ' moves here do not reorder _colList.
        Dim list As BindingList(Of DesignNodeViewModel) = dgvDesignNodes.DataSource

        If dgvDesignNodes.SelectedRows Is Nothing OrElse dgvDesignNodes.SelectedRows(0).Index < 0 Then
            Return
        End If

        ' Is compares string references, not text. A row matches only when the cell returns the
        ' very string object held by the view model.
        Dim selItem = (From nd As DesignNodeViewModel In list
                       Where nd.Description Is dgvDesignNodes.SelectedRows(0).Cells("dgvTxtDescription").Value).ToList(0)

        If clicked Then
            ' The click's own pending tick is dropped, so that no EndEdit writes it onto the row
            ' that the move brings to its place.
            dgvDesignNodes.CancelEdit()
            selItem.Selected = Not selItem.Selected
        End If

        ' With direction 0, the item is removed and reinserted at the same index, which only
        ' refreshes its row.
        Dim index As Integer = list.IndexOf(selItem) + direction
        If index >= 0 AndAlso index < list.Count Then
            list.Remove(selItem)
            list.Insert(index, selItem)
            dgvDesignNodes.Rows(index).Selected = True
        End If
    End Sub

    Private Sub cmdMoveUp_Click(sender As Object, e As EventArgs) Handles cmdMoveUp.Click
        If dgvDesignNodes.SelectedRows.Count = 0 OrElse dgvDesignNodes.SelectedRows(0).Index < 0 Then
            Return
        End If

        ' An unticked row may not move up into the ticked block. Example: three rows ticked at 0
        ' to 2, so an unticked row at 3 gives 3 <= 3 and stays put.
        If CBool(dgvDesignNodes.SelectedRows(0).Cells.Item("dgvCheckbox").Value) = False AndAlso
            dgvDesignNodes.SelectedRows(0).Index <= SelectedDesignNodesList.Count Then
            Exit Sub
        End If

        MoveItem(-1)

        ' This scrolls so the moved row stays in view.
        If Not dgvDesignNodes.SelectedRows(0).Displayed Then
            dgvDesignNodes.FirstDisplayedScrollingRowIndex = dgvDesignNodes.SelectedRows(0).Index
        End If

    End Sub

    Private Sub cmdMoveDown_Click(sender As Object, e As EventArgs) Handles cmdMoveDown.Click
        If dgvDesignNodes.SelectedRows.Count = 0 OrElse dgvDesignNodes.SelectedRows(0).Index < 0 Then
            Return
        End If

        ' A ticked row may not leave the ticked block. Example: three ticked, row 2 gives 2 + 1 >=
        ' 3, so it stays put.
        If CBool(dgvDesignNodes.SelectedRows(0).Cells.Item("dgvCheckbox").Value) AndAlso
           dgvDesignNodes.SelectedRows(0).Index + 1 >= SelectedDesignNodesList.Count Then
            Exit Sub
        End If

        MoveItem(+1)

        If Not dgvDesignNodes.SelectedRows(0).Displayed Then
            dgvDesignNodes.FirstDisplayedScrollingRowIndex = dgvDesignNodes.SelectedRows(0).Index
        End If

    End Sub

    ''' <summary>
    ''' This counts ticks only in the rows now shown, which may be a search result.
    ''' SelectedDesignNodesList counts across all rows.
    ''' </summary>
    Private Function checkedItemsInDataWindow() As DesignNodes
        If OboApp Is Nothing Then Throw New InvalidOperationException("Es muss zuerst ein OBOLUS Applikations Objekt gesetzt werden!")

        Dim list As New List(Of DesignNode)

        For Each nd As DesignNodeViewModel In DirectCast(dgvDesignNodes.DataSource, BindingList(Of DesignNodeViewModel))
            If nd.Selected Then list.Add(nd.DesignNode)
        Next

        Dim design = Me.DesignNodes.Item(0).Design
        If list.Count > 0 Then design = list(0).Design
        Return New DesignNodes(OboApp, design, list)
    End Function

    ''' <summary>
    ''' Handles the check box pressing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvDesignNodes_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDesignNodes.CellContentClick

        Dim cell = dgvDesignNodes.CurrentCell

        Dim cellClickedFromDesriptor = False
        Dim searchtxtLength = txtLiveSearch.Text.Length
        If Not (e.ColumnIndex = 0 Or e.ColumnIndex = 1) Then
            dgvDesignNodes.EndEdit()
            Exit Sub
        Else
            If e.ColumnIndex = 1 Then
                cell = dgvDesignNodes.Rows(e.RowIndex).Cells(0)
                cellClickedFromDesriptor = True
            End If
        End If

        ' In CellContentClick the cell value still holds the state before this click. So True here
        ' means the row is about to be ticked.
        Dim willBeChecked As Boolean = Not CBool(cell.Value)

        Dim checkedItemsInSelection As Integer = SelectedDesignNodesList.Count
        Dim checkedItemsInDataWindowCount As Integer = checkedItemsInDataWindow.Count

        'Check if maxCheckedItems is reached and new value has to be checked...
        If (MaxCheckedItems > 0) And (checkedItemsInSelection >= MaxCheckedItems) And willBeChecked Then
            MoveItem(0)
            Exit Sub
        End If


        'If the item has to be checked and is checked down the list, it has to be moved immediately under the others checked
        If willBeChecked Then
            ' A row ticked below the ticked block is moved up to just under it. Only the first
            ' step flips Selected. Example: rows 0 and 1 ticked, click on row 5 gives 5 - 2 = 3
            ' steps, ending at row 2.
            If checkedItemsInDataWindowCount < e.RowIndex Then
                For i As Integer = 0 To e.RowIndex - checkedItemsInDataWindowCount - 1
                    If i = 0 Then
                        MoveItem(-1, True)
                    Else
                        MoveItem(-1)
                    End If
                Next
            Else
                'It's necessary to change the checkbox status  (it happen when the search is enabled And the item is clicked)
                If cellClickedFromDesriptor Then
                    ' A click on the read-only description column does not toggle the checkbox, so
                    ' the value is flipped here by hand.
                    Dim itemChecked As Boolean = dgvDesignNodes.Rows(e.RowIndex).Cells(0).Value
                    dgvDesignNodes.Rows(e.RowIndex).Cells(0).Value = Not itemChecked
                End If
            End If

            'If the item has to be removed and is checked up the list, it has to be moved immediately above the others checked
        ElseIf (Not willBeChecked) Then
            ' A row unticked inside the block is moved down to just past the remaining ticked
            ' rows. Example: rows 0 to 3 ticked, untick row 1 gives 4 - 1 - 1 = 2 steps, ending at
            ' row 3.
            If e.RowIndex + 1 < checkedItemsInDataWindowCount Then
                For i As Integer = 1 To checkedItemsInDataWindowCount - e.RowIndex - 1
                    If i = 1 Then
                        MoveItem(+1, True)
                    Else
                        MoveItem(+1)
                    End If
                Next
            Else
                'It's necessary to change the checkbox status  (it happen when the search is enabled And the item is clicked)
                If cellClickedFromDesriptor Then
                    Dim itemChecked As Boolean = dgvDesignNodes.Rows(e.RowIndex).Cells(0).Value
                    dgvDesignNodes.Rows(e.RowIndex).Cells(0).Value = Not itemChecked
                End If
            End If
            'Disable the diff checkboxes of the selected row when the item is going to be removed
            If checkedItemsInSelection > 1 Then
                EnableCheckBoxCell(dgvDesignNodes.SelectedRows(0), 2, False)
                EnableCheckBoxCell(dgvDesignNodes.SelectedRows(0), 3, False)
            End If

        End If
        ' Committing the edit raises CellValueChanged, which re-runs CheckBoxState.
        dgvDesignNodes.EndEdit()

    End Sub

    Private Sub dgvDesignNodes_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDesignNodes.CellValueChanged
        If e.RowIndex >= 0 Then 'Avoid the cell change procedure firing during sorting/filtering where rowIndex = -1
            CheckBoxState()
        End If
    End Sub

    ''' <summary>
    ''' This enforces two rules: at most two rows may carry each diff flag, and only ticked rows may
    ''' carry one at all. Example: if A and B have Diff set, Diff is locked on every other row.
    ''' </summary>
    Private Sub CheckBoxState()

        Dim countCheckDiffs As Integer = 0
        Dim countCheckDiffPerc As Integer = 0

        'Get numbers of checked items that are diff or percentual diff
        For Each nd As DesignNodeViewModel In _colList
            If nd.DiffValue Then
                countCheckDiffs += 1
            End If
        Next
        For Each nd As DesignNodeViewModel In _colList
            If nd.DiffPercentage Then
                countCheckDiffPerc += 1
            End If
        Next

        ' This runs before the general loop, and that loop re-enables column 2 only while fewer
        ' than two are set, so the lock holds.
        If countCheckDiffs >= 2 Then
            For Each row As DataGridViewRow In dgvDesignNodes.Rows
                If Not CBool(row.Cells(2).Value) Then
                    EnableCheckBoxCell(row, 2, False)
                End If
                If Not CBool(row.Cells(0).Value) Then
                    EnableCheckBoxCell(row, 2, False)
                End If
            Next
        End If
        For Each row As DataGridViewRow In dgvDesignNodes.Rows
            If CBool(row.Cells(0).Value) Then
                If countCheckDiffs < 2 Then
                    EnableCheckBoxCell(row, 2, True)
                End If
                If countCheckDiffPerc < 2 Then
                    EnableCheckBoxCell(row, 3, True)
                End If

            Else
                ' Locking also forces the value to False, so unticking a row drops its diff flags.
                EnableCheckBoxCell(row, 2, False)
                EnableCheckBoxCell(row, 3, False)
            End If
        Next

        If countCheckDiffPerc >= 2 Then
            For Each row As DataGridViewRow In dgvDesignNodes.Rows
                If Not CBool(row.Cells(3).Value) Then
                    EnableCheckBoxCell(row, 3, False)
                End If
                If Not CBool(row.Cells(0).Value) Then
                    EnableCheckBoxCell(row, 3, False)
                End If
            Next
        End If


    End Sub

    Private Sub EnableCheckBoxCell(ByVal row As DataGridViewRow, ByVal cellIndex As Integer, ByVal enable As Boolean)

        ' Columns 2 and 3 are the checkbox columns in designer order. Any other index would fail
        ' this cast.
        Dim chkBoxCell As DataGridViewCheckBoxCell = row.Cells(cellIndex)
        If enable Then
            chkBoxCell.FlatStyle = FlatStyle.Standard
            chkBoxCell.Style.ForeColor = Color.Black
        Else
            ' Disabling always clears the flag, so a locked cell never keeps a stale True.
            If CBool(chkBoxCell.Value) Then chkBoxCell.Value = False
            chkBoxCell.FlatStyle = FlatStyle.Flat
            chkBoxCell.Style.ForeColor = Color.DarkGray
        End If
        chkBoxCell.ReadOnly = Not enable
    End Sub

    Private Sub cmdLiveSearchClear_Click(sender As Object, e As EventArgs) Handles cmdLiveSearchClear.Click
        txtLiveSearch.Clear()
    End Sub

    'LiveSearch for datagrid
    Private Sub txtLiveSearch_TextChanged(sender As Object, e As EventArgs) Handles txtLiveSearch.TextChanged
        If txtLiveSearch.TextLength > 0 Then
            Dim filteredList As List(Of DesignNodeViewModel)
            'Get all items from collist
            Dim result = _colList.Where(Function(nd)
                                            ' This is a case-insensitive prefix match on either
                                            ' the name or the id. The copies hold the same view
                                            ' model objects, so ticks made while searching reach
                                            ' _colList.
                                            Return nd.DesignNode.Name.ToLower.StartsWith(txtLiveSearch.Text.ToLower) Or nd.DesignNode.Id.ToLower.StartsWith(txtLiveSearch.Text.ToLower)
                                        End Function)

            'Order result list to put checked items first
            filteredList = result.OrderBy(Function(key) Not key.Selected).ToList
            'Create new source list from the filteredlist
            Dim newSourceList As New BindingList(Of DesignNodeViewModel)(filteredList)
            'Bind new source to the grid
            dgvDesignNodes.DataSource = newSourceList

        Else
            'Put back the checked items in first rows
            Dim orderedList = _colList.OrderBy(Function(itm) Not itm.Selected).ToList
            ' _colList itself is reordered and bound again, so moves reorder the list that
            ' SelectedDesignNodes and DocProperty read.
            _colList.Clear()
            For Each itm As DesignNodeViewModel In orderedList
                _colList.Add(itm)
            Next
            dgvDesignNodes.DataSource = _colList
        End If

    End Sub

#End Region

#Region " Context Menu "

    Private Sub tsmMoveUp_Click(sender As Object, e As EventArgs) Handles tsmMoveUp.Click
        cmdMoveUp.PerformClick()
    End Sub

    Private Sub tsmMoveDown_Click(sender As Object, e As EventArgs) Handles tsmMoveDown.Click
        cmdMoveDown.PerformClick()
    End Sub

#End Region

#Region "Events"

#Region " Microsoft events "

    Public Event SelectedDesignNodesChanged()

    Protected Sub OnSelectedDesignNodesChanged()
        RaiseEvent SelectedDesignNodesChanged()
    End Sub

#End Region

#Region " Interop events "

#Region " Registration - these methods are called to register/unregister with COM "

    <ComRegisterFunction(), EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t, BitmapId.ToString())
    End Sub

    <ComUnregisterFunction(), EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), ComRegFileGenFunction()>
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString())
    End Function

#End Region

    ' These are the GUIDs used by the control

    Public Const ClassId As String = "64556888-826F-460D-BBC7-ACB7FDCB641D"
    Public Const InterfaceId As String = "20E01852-DC02-492E-B20E-9A05310A70D2"
    Public Const EventsId As String = "A7FC7403-3411-44B8-BB5C-73BE37223081"

    ' This is the ID of the bitmap resource in the .ctx file.
    Private Const BitmapId As Integer = 111

    ' Because Windows.Forms controls handle events differently to
    ' MSCOM controls (source interface methods), we intercept the
    ' standard drawing events here and then fire our own for any
    ' events in the source interface.
    Public Event Click()
    Public Event DblClick()

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub

#End Region

#Region " Other MSCOM plumbing "

    ' These properties are required to be defined in the
    ' class that implements the control to comply with the MSCOM
    ' model.  This allows you to define additional main level
    ' properties.  For example, we need to map the standard Forms
    ' BackColor, ForeColor, Enabled (etc.) properties to OLE_COLOR
    ' types for design-time property control.

    Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = Value
        End Set
    End Property

    Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    <ComVisible(True)>
    Shadows Property ForegroundColor() As Integer
        Get
            ' COM hosts exchange colours as OLE_COLOR integers, so they are converted both ways.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    <ComVisible(True)>
    Shadows Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    <ComVisible(True)>
    Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            ' The getter always returns Nothing, and the setter discards any image.
            Return Nothing
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' We raise an error if a user tries to set a background image
            ' since the implementation will not be fully functional.  To try
            ' it, change the code to set 'MyBase.BackgroundImage = Value' 
            ' and run the sample with and without this code.
            If Not Value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ' The VB6 Line control supports the Refresh method, we add that
    ' here to have a similar level of support.
    <ComVisible(True)>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

#Region " Focus Handling, VB6 Style "

    ' VB6 raised more events than we do in .NET, specifically many
    ' controls would raise a LostFocus event when destroyed.  This is not
    ' fired in .NET, this code replicates this functionality to keep
    ' porting of VB6 code easier.  
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    ' This method is overridden to provide additional Enter/Leave event 
    ' handling support.  This emulates many VB6 MSCOM control focus behaviors.
    ' You can remove this code if this is not required, and you would like
    ' WinForms focus handling.
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_SETFOCUS As Integer = &H7
        Const WM_PARENTNOTIFY As Integer = &H210
        Const WM_DESTROY As Integer = &H2
        Const WM_LBUTTONDOWN As Integer = &H201
        Const WM_RBUTTONDOWN As Integer = &H204

        If m.Msg = WM_SETFOCUS Then
            ' Call the OnEnter event for VB6 controls so they behave
            ' like VB6 controls
            Me.OnEnter(New EventArgs())
        ElseIf m.Msg = WM_PARENTNOTIFY Then
            ' Call the OnEnter event for VB6 controls so they behave
            If (m.WParam.ToInt32() = WM_LBUTTONDOWN _
                        OrElse m.WParam.ToInt32() = WM_RBUTTONDOWN) Then
                ' This raises Enter only when focus is not already inside, so a click on a child
                ' does not raise it twice.
                If Not Me.ContainsFocus Then
                    Me.OnEnter(New EventArgs())
                End If
            End If
        ElseIf m.Msg = WM_DESTROY Then
            ' A host may destroy the window without disposing the control. The guard prevents
            ' disposing twice.
            If Not Me.IsDisposed AndAlso Not Me.Disposing AndAlso Not RecreatingHandle Then
                MyBase.Dispose()
            End If
        End If

        MyBase.WndProc(m)
    End Sub

#End Region

#Region " Validation Handling, VB6 Style "

    ' The following code allows us to make validation
    ' work through controls the user did not write.  For example
    ' if we use a TextBox (instead of an ActiveXControl) we still
    ' wire up the event here to get validation.
    '
    ' Event wiring occurs in the ControlAdded handler.
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ControlEventArgs) _
        Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ' This handles the dirty work of setting up the second handler
    ' based on the UserControls CausesValidation property.
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' We handle the validation case here to control ordering of the
        ' events in cases where it matters, like when an incorrect
        ' child control receives focus with an invalid entry.

        ' We use a separate method to allow for easier control
        ' via Addhandler in a derived class model.
        If Not ContainsFocus Then
            ' We catch a failed validation scenario here manually, 
            ' since we short-circuit a few validation events.
            OnLeave(e)

            ' Use same logic as control to handle validation notification
            If CausesValidation Then
                Dim ev = New CancelEventArgs
                OnValidating(ev)
                ' When validation is cancelled, focus goes back to the active child.
                If ev.Cancel Then
                    If Not ActiveControl Is Nothing Then ActiveControl.Focus()
                Else
                    OnValidated(e)
                End If
            End If

        End If

    End Sub

#End Region

#End Region

#End Region

End Class
