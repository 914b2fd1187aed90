' Hosts two tab pages, a selectable list of Bab items and a diff editor, and exposes them together
' to COM hosts as one ActiveX control. Nearly every public property only forwards to ctrlBabsList
' or ctrlBabsDiff, so the state lives in those two child controls and not here. Moving to the
' second tab copies the list's current selection into the diff control. Moving back caps how many
' list items may be checked: the shared maximum minus the number of diffs already defined. Tab
' changes and list selection changes are raised again as this control's own events. WndProc,
' LostFocus and ValidationHandler recreate the Enter, Leave and Validating events that an ActiveX
' host would not otherwise deliver.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Core
Imports Ixtelix.Utilities
Imports System.Resources

''' <summary>
''' ComClass takes the three GUID constants declared near the end of the class, and ProgId sets the
''' name COM clients use to create the control, so these attributes and those constants must change
''' together.
''' </summary>
<ComClass(ControlBabsDiffTabs.ClassId, ControlBabsDiffTabs.InterfaceId, ControlBabsDiffTabs.EventsId)> <ComVisible(True)> <ProgId("Obolus.ControlBabsDiffTabs")> Public Class ControlBabsDiffTabs
    Inherits UserControl

    'This part is not visible in the designer class (part defined in the designer class file)
    '    - constructor
    '    - control events
    '    - public properties (visible in the control properties )

#Region "Initialize Component"

    ' -------------------------------------------------------------------------------------------------------
    '
    ' Constructor
    '
    ' ------------------------------------------------------------------------------------------------------
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        TabBabsList.Text = ResMngr.Get("ControlBabsDiffTabsTabBabsListDefVal")
        ' The tab pages exist only after InitializeComponent, so the resource captions for both
        ' tabs are set here, after that call. TabBabsListName and TabBabsDiffName can overwrite
        ' them later.
        TabBabsDiff.Text = ResMngr.Get("ControlBabsDiffTabsTabBabsDiffDefVal")
    End Sub

    ' -------------------------------------------------------------------------------------------------------
    '
    ' Application
    '
    ' -------------------------------------------------------------------------------------------------------
    Public Property oboApp As Api.Application
        Get
            ' The application object is held only by the list control, and the setter passes it
            ' only to the list. Nothing in this class hands it to the diff control.
            Return ctrlBabsList.oboApp
        End Get
        Set(Value As Api.Application)
            ctrlBabsList.oboApp = Value
        End Set
    End Property

    ' -------------------------------------------------------------------------------------------------------
    '
    ' Resource
    '
    ' -------------------------------------------------------------------------------------------------------
    Public ReadOnly Property Resource As XlsResource
        Get
            ' Read-only because the resource belongs to the list control; this class only exposes
            ' it.
            Return ctrlBabsList.Resource
        End Get
    End Property

    ' -------------------------------------------------------------------------------------------------------
    '
    ' Master Bab
    '
    ' -------------------------------------------------------------------------------------------------------
    Public Property Bab As Bab
        Get
            ' The Bab exposed here is the list control's MasterBab, so the getter and the setter
            ' act on the list's state directly.
            Return ctrlBabsList.MasterBab
        End Get
        Set(Value As Bab)
            ctrlBabsList.MasterBab = Value
        End Set
    End Property


    ''' <summary>
    ''' Hidden from the designer and never serialized, so it is set only at run time. It reaches the
    ''' list control, unlike DiffDocProperty, which reaches the diff control.
    ''' </summary>
    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), SRDescription(GetType(ResMngr), "ControlBabsListDocPropertyDescription")> _
    Public Property DocProperty As String
        Get
            Return ctrlBabsList.DocProperty
        End Get
        Set(value As String)
            ctrlBabsList.DocProperty = value
        End Set
    End Property

    ''' <summary>
    ''' The tab handler passes this same selection to ctrlBabsDiff when the second tab is opened, so
    ''' what this returns is what the diff page works on.
    ''' </summary>
    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), SRDescription(GetType(ResMngr), "ControlBabsListSelectedDesignNodesDescription")> _
    Public ReadOnly Property SelectedBabs As BabViewModels
        Get
            Return ctrlBabsList.SelectedBabs
        End Get
    End Property

#End Region


#Region "Localizable Properties"
    ''' <summary>
    ''' The localizable properties look up their description, default value and category in ResMngr
    ''' by key. The property grid shows resource text, but each value is stored in the child control
    ''' the property forwards to.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlBabsListTitleDescription"),
      SRDefaultValue(GetType(ResMngr), "ControlBabsListTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property Title As String
        Get
            Return ctrlBabsList.Title
        End Get
        Set(value As String)
            ctrlBabsList.Title = value
        End Set
    End Property

    ''' <summary>
    ''' Forwarded to the list control, like the other list captions down to tsmMoveDownText.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlBabsListPeriodsTitleDescription"),
      SRDefaultValue(GetType(ResMngr), "ControlBabsListPeriodsTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property PeriodsTitle As String
        Get
            Return ctrlBabsList.PeriodsTitle
        End Get
        Set(value As String)
            ctrlBabsList.PeriodsTitle = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlBabsListcolDescrTitleTitleDescription"),
      SRDefaultValue(GetType(ResMngr), "ControlBabsListcolDescrTitleDefVal"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property colDescrTitle As String
        Get
            Return ctrlBabsList.colDescrTitle
        End Get
        Set(value As String)
            ctrlBabsList.colDescrTitle = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlBabsListcolCheckboxToolTipDescription"),
      SRDefaultValue(GetType(ResMngr), "ControlBabsListcolCheckboxToolTipDefVal"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property colCheckboxToolTip As String
        Get
            Return ctrlBabsList.colCheckboxToolTip
        End Get
        Set(value As String)
            ctrlBabsList.colCheckboxToolTip = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlBabsListcolDescrToolTipDescription"),
      SRDefaultValue(GetType(ResMngr), "ControlBabsListcolDescrToolTipDefVal"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property colDescrToolTip As String
        Get
            Return ctrlBabsList.colDescrToolTip
        End Get
        Set(value As String)
            ctrlBabsList.colDescrToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Shown in the Layout category, not Appearance, but stored in the list control just like the
    ''' captions above.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlPeriodsFromLabelTitleDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlPeriodsFromLabelTitleDefaultValue"), SRCategory(GetType(ResMngr), "Layout")> _
   Public Property PeriodsFromLabel As String
        Get
            Return ctrlBabsList.PeriodsFromLabel
        End Get
        Set(value As String)
            ctrlBabsList.PeriodsFromLabel = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlPeriodsToLabelTitleDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlPeriodsToLabelTitleDefaultValue"), SRCategory(GetType(ResMngr), "Layout")> _
   Public Property PeriodsToLabel As String
        Get
            Return ctrlBabsList.PeriodsToLabel
        End Get
        Set(value As String)
            ctrlBabsList.PeriodsToLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Caption for the move-up menu item in the list control. Its default value comes from the
    ''' tsmMoveUpText resource key.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "tsmMoveUpTextDescription"), _
     SRDefaultValue(GetType(ResMngr), "tsmMoveUpText"), SRCategory(GetType(ResMngr), "Layout")> _
    Public Property tsmMoveUpText As String
        Get
            Return ctrlBabsList.tsmMoveUpText
        End Get
        Set(value As String)
            ctrlBabsList.tsmMoveUpText = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "tsmMoveDownTextDescription"), _
     SRDefaultValue(GetType(ResMngr), "tsmMoveDownText"), SRCategory(GetType(ResMngr), "Layout")> _
    Public Property tsmMoveDownText As String
        Get
            Return ctrlBabsList.tsmMoveDownText
        End Get
        Set(value As String)
            ctrlBabsList.tsmMoveDownText = value
        End Set
    End Property

    ' ----------------------- BASE
    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionDiffCollectionDescription")> _
    Public ReadOnly Property DiffCollection As DiffDefinitions
        Get
            ' The number of items in this collection decides how many list items may still be
            ' checked when the user returns to the first tab.
            Return ctrlBabsDiff.DiffCollection
        End Get
    End Property

    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionDiffCollectionDescription")> _
    Public ReadOnly Property SelectedDiffs As DiffDefinitions
        Get
            Return ctrlBabsDiff.DiffCollection
        End Get
    End Property


    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionErrorTextDescription")> _
    Public ReadOnly Property ErrorText As String
        Get
            ' Both children report errors. The diff control's text comes first and the list
            ' control's text is added after it.
            Dim strErr As String = ctrlBabsDiff.ErrorText
            Dim strErrList As String = ctrlBabsList.ErrorText

            ' A line break is added only when both parts contain visible text. For example, "A"
            ' and "B" give "A", a new line, then "B". "" and "B" give "B". Because VB's & treats
            ' Nothing as an empty string, two Nothing values give "".
            If Not String.IsNullOrWhiteSpace(strErr) AndAlso Not String.IsNullOrWhiteSpace(strErrList) Then
                strErr &= System.Environment.NewLine
            End If

            strErr &= strErrList

            Return strErr

        End Get
    End Property

    ''' <summary>
    ''' Uses a name separate from DocProperty because this one is stored by the diff control, not
    ''' the list control.
    ''' </summary>
    <Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionDiffDocPropertyDescription")> _
    Public Property DiffDocProperty As String
        Get
            Return ctrlBabsDiff.DocProperty
        End Get
        Set(value As String)
            ctrlBabsDiff.DocProperty = value
        End Set
    End Property

    ''' <summary>
    ''' The public name is DiffColDefaultValue, but the diff control's member is
    ''' ColumnDiffDefaultValue. The Diff column captions and tooltips that follow are also stored in
    ''' the diff control, each under a Column prefix.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefDiffDefaultValueDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlDiffDefDiffDefaultValueDefVal"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColDefaultValue As String
        Get
            Return ctrlBabsDiff.ColumnDiffDefaultValue
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnDiffDefaultValue = value
        End Set
    End Property


    ''' <summary>
    ''' The Caption, Pos, Diff, From and To column titles are set separately, and each is stored in
    ''' the diff control.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColCaptionTitleDescription"), _
 SRDefaultValue(GetType(ResMngr), "ControlDiffDefColCaptionTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnCaptionTitle As String
        Get
            Return ctrlBabsDiff.ColumnCaptionTitle
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnCaptionTitle = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColPosTitleDescription"), _
 SRDefaultValue(GetType(ResMngr), "ControlDiffDefColPosTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnPosTitle As String
        Get
            Return ctrlBabsDiff.ColumnPosTitle
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnPosTitle = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColDiffTitleDescription"), _
 SRDefaultValue(GetType(ResMngr), "ControlDiffDefColDiffTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnDiffTitle As String
        Get
            Return ctrlBabsDiff.ColumnDiffTitle
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnDiffTitle = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColFromTitleDescription"), _
 SRDefaultValue(GetType(ResMngr), "ControlDiffDefColFromTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnFromTitle As String
        Get
            Return ctrlBabsDiff.ColumnFromTitle
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnFromTitle = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColToTitleDescription"), _
 SRDefaultValue(GetType(ResMngr), "ControlDiffDefColToTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnToTitle As String
        Get
            Return ctrlBabsDiff.ColumnToTitle
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnToTitle = value
        End Set
    End Property

    '-----

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColActiveToolTipTextDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlDiffDefColActiveToolTipTextDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnActiveToolTipText As String
        Get
            ' The tooltip properties follow the same pattern as the column titles. Each one is
            ' read from and written to the diff control's matching Column...ToolTipText member.
            Return ctrlBabsDiff.ColumnActiveToolTipText
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnActiveToolTipText = value
        End Set
    End Property


    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColCaptionToolTipTextDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlDiffDefColCaptionToolTipTextDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnCaptionToolTipText As String
        Get
            Return ctrlBabsDiff.ColumnCaptionToolTipText
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnCaptionToolTipText = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColPosToolTipTextDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlDiffDefColPosToolTipTextDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnPosToolTipText As String
        Get
            Return ctrlBabsDiff.ColumnPosToolTipText
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnPosToolTipText = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColDiffToolTipTextDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlDiffDefColDiffToolTipTextDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnDiffToolTipText As String
        Get
            Return ctrlBabsDiff.ColumnDiffToolTipText
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnDiffToolTipText = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColFromToolTipTextDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlDiffDefColFromToolTipTextDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnFromToolTipText As String
        Get
            Return ctrlBabsDiff.ColumnFromToolTipText
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnFromToolTipText = value
        End Set
    End Property

    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlDiffDefColToToolTipTextDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlDiffDefColToToolTipTextDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")> _
    Public Property DiffColumnToToolTipText As String
        Get
            Return ctrlBabsDiff.ColumnToToolTipText
        End Get
        Set(value As String)
            ctrlBabsDiff.ColumnToToolTipText = value
        End Set
    End Property


    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "DiffTypesDiffValueDescription"), _
 SRDefaultValue(GetType(ResMngr), "DiffTypesDiffValueDisplayName"), SRCategory(GetType(ResMngr), "Layout")> _
    Public Property DiffValueText As String
        Get
            ' Display text for the diff-by-value choice. The default value comes from the
            ' DiffTypesDiffValueDisplayName resource key.
            Return ctrlBabsDiff.DiffValueText
        End Get
        Set(ByVal Value As String)
            ctrlBabsDiff.DiffValueText = Value
        End Set
    End Property


    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "DiffTypesDiffPercDescription"), _
     SRDefaultValue(GetType(ResMngr), "DiffTypesDiffPercDisplayName"), SRCategory(GetType(ResMngr), "Layout")> _
    Public Property DiffPercText As String
        Get
            ' Display text for the diff-by-percentage choice, stored in the diff control like
            ' DiffValueText.
            Return ctrlBabsDiff.DiffPercText
        End Get
        Set(ByVal Value As String)
            ctrlBabsDiff.DiffPercText = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides any inherited member with this name. The setter sends the same limit to both
    ''' children, but the getter reads only the list's value.
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlBabsDiffTabsMaxCheckedItemsDescription"), _
    SRCategory(GetType(ResMngr), "Layout")> _
  Public Shadows Property MaxCheckedItems As Integer
        Get
            Return ctrlBabsList.MaxCheckedItems
        End Get
        Set(value As Integer)
            ' The tab handler later sets the list's limit to the remainder after existing diffs.
            ' So after setting 10 here and returning to the first tab with 3 diffs, the getter
            ' returns 7, while the diff control still holds 10.
            ctrlBabsList.MaxCheckedItems = value
            ctrlBabsDiff.MaxCheckedItems = value
        End Set
    End Property


    ' ----------------------------------------------  TAB PAGES
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlBabsDiffTabsTabBabsListDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlBabsDiffTabsTabBabsListDefVal"), SRCategory(GetType(ResMngr), "Layout")> _
    Public Property TabBabsListName As String
        Get
            ' Reads and writes the first tab page's caption directly, overwriting the resource
            ' text the constructor set.
            Return TabBabsList.Text
        End Get
        Set(value As String)
            TabBabsList.Text = value
        End Set
    End Property

    ' bab diff tab
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), SRDescription(GetType(ResMngr), "ControlBabsDiffTabsTabBabsDiffDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlBabsDiffTabsTabBabsDiffDefVal"), SRCategory(GetType(ResMngr), "Layout")> _
    Public Property TabBabsDiffName As String
        Get
            ' Same as TabBabsListName, but for the second (diff) tab page.
            Return TabBabsDiff.Text
        End Get
        Set(value As String)
            TabBabsDiff.Text = value
        End Set
    End Property

#End Region

#Region "Want Focus Handling"
    ''' <summary>
    ''' Runs on every tab switch. Each switch refreshes one child from the other and then raises
    ''' TabChanged, so listeners see the updated state.
    ''' </summary>
    Private Sub ctrlTab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ctrlTab.SelectedIndexChanged

        'if tab page 2 was selected then assign valiues to diff control
        If ctrlTab.SelectedIndex = 1 Then
            ' Index 1 is the second tab. The diff control receives the list's selection object as
            ' it stands at the moment of the switch.
            ctrlBabsDiff.SelectedBabs = ctrlBabsList.SelectedBabs
        Else
            Dim iMaxCheckedItems As Integer = ctrlBabsDiff.MaxCheckedItems
            ' In the diff control, a limit of 0 counts as 100 for this calculation. Example: limit
            ' 0 with 4 diffs gives the list 100 - 4 = 96. Limit 10 with 3 diffs gives 7.
            If iMaxCheckedItems = 0 Then iMaxCheckedItems = 100
            ' The remainder is passed on unchanged, even when the diff count reaches or exceeds
            ' the limit and the result is zero or negative.
            ctrlBabsList.MaxCheckedItems = iMaxCheckedItems - ctrlBabsDiff.DiffCollection.Count
        End If
        ' Raised after either branch, so handlers never see the tab change before the child
        ' controls are updated.
        OnTabChanged()


    End Sub


#End Region

#Region "List bab event"
    Private Sub ctrlBabsList_EventBabsSelectionChanged() Handles ctrlBabsList.EventBabsSelectionChanged
        ' Re-raised as this control's event, because COM clients cannot subscribe to the child
        ' list's events.
        OnBabsSelectionChanged()
    End Sub

#End Region
    
    Public Sub ClearControls()
        ' Clears the list control and then drops the diff control's selection. The diff collection
        ' itself is not cleared here.
        ctrlBabsList.ClearControl()
        ' The diff control stops referring to the list selection that was just cleared.
        ctrlBabsDiff.SelectedBabs = Nothing
    End Sub

#Region "Events"
    ''' <summary>
    ''' Neither event carries arguments. Handlers read SelectedIndex-dependent state or SelectedBabs
    ''' through this control's properties.
    ''' </summary>
    Public Event TabChanged()
    Public Event BabsSelectionChanged()

    ''' <summary>
    ''' Overridable, so a derived class can intercept the selection change. An override that does
    ''' not call the base stops the BabsSelectionChanged event.
    ''' </summary>
    Public Overridable Sub OnBabsSelectionChanged()
        RaiseEvent BabsSelectionChanged()
    End Sub

    ''' <summary>
    ''' Called only from the tab handler, after the child controls have been updated.
    ''' </summary>
    Protected Sub OnTabChanged()
        RaiseEvent TabChanged()
    End Sub


#End Region

#Region "ComRegisterFunctions"
    ' These methods are called by the regasm utility just after the class has been registered (only when the /codebase parameter is used),
    ' and just before the class is unregistered. You can add your custom code in these methods to lauch the control's setup process.

    <ComRegisterFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Register(t As Type)
        ' regasm calls this after registering the type. The numeric BitmapId is passed as a
        ' string, together with the type, to the shared registration helper.
        ComRegistration.RegisterControl(t, BitmapId.ToString)
    End Sub

    <ComUnregisterFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Unregister(t As Type)
        ' The counterpart to Register, run when regasm unregisters the type.
        ComRegistration.UnregisterControl(t)
    End Sub


    <ComRegFileGenFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        ' Produces registry-file text for the type and code base path, using the same bitmap id as
        ' Register.
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function

#End Region

#Region "ActiveX Control Sources Interface"
    ''' <summary>
    ''' Click and DblClick are re-raised without arguments so the COM events interface can expose
    ''' them.
    ''' </summary>
    Public Event Click()
    Public Event DblClick()

    Private Sub InteropUserControl_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

#End Region

#Region "IActiveX COnstants"
    ''' <summary>
    ''' These GUIDs are the control's COM identity. Changing any of them makes it a different COM
    ''' class, interface or event source for clients that are already registered.
    ''' </summary>
    Public Const ClassId As String = "61BC06A9-15E0-4417-BEF1-12BC3A4B63BA"
    Public Const InterfaceId As String = "16201A16-C45C-4A50-9852-68BAACDF4CE1"
    Public Const EventsId As String = "E9579100-C051-4FEC-8B03-75169AB0C382"
    ''' <summary>
    ''' Not public; it is used only by the registration functions above.
    ''' </summary>
    Const BitmapId As Integer = 114
#End Region

#Region "IActiveX Mandatory properties"
    ''' <summary>
    ''' Visible
    ''' </summary>
    Public Overloads Property Visible As Boolean
        Get
            ' Visible and Enabled only forward to the base control. They are declared here so the
            ' COM class interface exposes them.
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    Public Overloads Property ForegroundColor As Integer
        Get
            ' COM clients exchange colors as OLE color integers. The getter converts from the .NET
            ' Color and the setter converts back.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Overloads Property BackgroundColor As Integer
        Get
            ' Uses the same OLE color conversion as ForegroundColor, applied to BackColor.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            ' Always returns Nothing, because the setter never keeps an image.
            Return Nothing
        End Get
        Set(value As System.Drawing.Image)
            ' A message box appears only when a real image is passed. Passing Nothing clears the
            ' image silently.
            If value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Overridden only to call the base Refresh.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

#End Region

#Region "ActiveX ReWiring"
    ''' <summary>
    ''' re-wiring events for the activex control
    ''' such as lostfocus of the user control, the validated, validating, gotfocus and leavefocus
    ''' this event handlers will refire when you click on any control
    ''' hence they have to be handled explicity in a way further done in the InteropUserControl_ControlAdded
    ''' sub below
    ''' WANT and LOST focus events have to handled this way
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub UserControl_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ' Because the host may not raise focus events for the ActiveX control, losing focus is
        ' passed to the shared helper.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub


    <DebuggerHidden()>
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' On WM_SETFOCUS Enter is raised when the window receives focus.
        If (m.Msg = ActiveXControlHelpers.WM_SETFOCUS) Then
            ' The host may not raise Enter itself, so Enter is raised whenever this window
            ' receives focus.
            OnEnter(New System.EventArgs)
        ElseIf (m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY AndAlso (m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN)) Then
            'if the WM_PARENTNOTIFY event is passed in the Lparam (WM_LBUTTONDONW or WM_RBUTTONDOWN)
            'and we do not 'ContainsFocus' then this event has not fired, fire it now
            If Not ContainsFocus Then
                ' A left or right mouse button press reported by a child, while focus is not yet
                ' inside this control, counts as entering it, because no focus message has
                ' arrived.
                OnEnter(New System.EventArgs)
            End If
        End If
        ' On WM_DESTROY the control disposes itself when the host destroys its window. The
        ' checks stop a second Dispose while it is already disposed or disposing.
        If (m.Msg = ActiveXControlHelpers.WM_DESTROY AndAlso Not (IsDisposed OrElse Disposing) AndAlso Not RecreatingHandle) Then
            Dispose()
        End If

        ' Every message, including the ones handled above, still goes to the base WndProc
        ' afterwards.
        MyBase.WndProc(m)
    End Sub


    Private Sub InteropUserControl_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        ' Each direct child added to this control gets ValidationHandler wired up, so focus
        ' leaving through any child is noticed.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(sender As Object, e As EventArgs)
        ' Nothing happens while focus stays on this control or any of its children. Only a real
        ' exit raises Leave and then validation.
        If Not ContainsFocus Then
            OnLeave(e)
            ' Validating is raised only when CausesValidation is set; otherwise Leave is the only
            ' event raised.
            If CausesValidation Then
                Dim ev As CancelEventArgs = New CancelEventArgs
                OnValidating(ev)
                ' When validation is cancelled, focus goes back to the active child, if any, and
                ' Validated is not raised.
                If ev.Cancel Then
                    If Not (ActiveControl Is Nothing) Then ActiveControl.Focus()
                Else
                    ' Validated is raised only when no Validating handler cancelled. It receives
                    ' the original event arguments.
                    OnValidated(e)
                End If
            End If
        End If
    End Sub
#End Region

End Class
