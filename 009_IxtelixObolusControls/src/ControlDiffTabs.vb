' Combines a node selector and a diff-definition editor on two tabs inside one COM-visible user
' control. Nearly all public properties forward to one of those two child controls, so the control
' holds no data of its own beyond the tab captions. When the user opens the second tab, the nodes
' picked in the selector are handed to the definition editor. Going back lowers how many nodes the
' selector may check by the number of diffs already defined. The remaining code is COM plumbing:
' registration hooks, VB6-style properties and events, and focus and validation forwarding.
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports Ixtelix.Utilities


'Class to include the InteropServices and COM interfaces and need components
<ComClass(ControlDiffTabs.ClassId, ControlDiffTabs.InterfaceId, ControlDiffTabs.EventsId), ProgId("Obolus.ControlDiffTabs")>
Partial Public Class ControlDiffTabs
Inherits UserControl

''' <summary>
''' These three identifiers are consumed by the ComClass attribute above, for the class, its default
''' interface and its events interface; changing any of them makes COM clients see a different
''' component.
''' </summary>
Public Const ClassId As String = "FA2DD1EA-949D-441A-B053-56111A705F82"
Public Const InterfaceId As String = "500CADF5-DB46-49CB-9704-DF5D6260B796"
Public Const EventsId As String = "0C6F20BB-3B57-43BE-AFD2-C3F0579E717D"

#Region "Inizializers"

''' <summary>
''' Runs InitializeComponent first, because the lines after it touch child controls that only exist
''' once the designer code has run.
''' </summary>
Public Sub New()
  MyBase.New()
  'This call is required by the designer.
  InitializeComponent()
  ' The selector's diff columns are hidden here, so in this composite it only picks nodes and
  ' diffs are edited on the second tab.
  ctrlSelNodesDiff.DiffColumnsVisible = False
  ' Tab captions start from resource strings; TabSelNodesDiffName and TabDiffDefinitionName can
  ' overwrite them later.
  TabSelNodesDiff.Text = ResMngr.Get("ControlDiffTabsTabSelNodesDiffNameDefVal")
  TabDiffDefinition.Text = ResMngr.Get("ControlDiffTabsTabDiffDefinitionNameDefVal")

End Sub

#End Region

#Region "Properties"

''' <summary>
''' The application the selector builds its node lists with; set it before DesignNodes.
''' </summary>
<Browsable(False), Localizable(False), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
SRDescription(GetType(ResMngr), "ControlDesignNodesOboApp")>
Public Property OboApp() As Api.Application
  Get
    Return ctrlSelNodesDiff.OboApp
  End Get
  Set(value As Api.Application)
    ctrlSelNodesDiff.OboApp = value
  End Set
End Property

''' <summary>
''' Forwards to the selector only; the definition editor gets its nodes later, from
''' SelectedDesignNodes, when its tab is opened.
''' </summary>
<Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffDesignNodesDescription")>
Public Property DesignNodes() As DesignNodes
  Get
    Return ctrlSelNodesDiff.DesignNodes
  End Get
  Set(value As DesignNodes)
    ctrlSelNodesDiff.DesignNodes = value
    ' MaxCheckedItems reads the selector's own current limit, so this reassigns that same value to
    ' the selector once the new nodes are in place; the definition editor's limit is not touched.
    ctrlSelNodesDiff.MaxCheckedItems = MaxCheckedItems
  End Set
End Property

''' <summary>
''' This is what the selector currently has checked, and it is copied into the definition editor
''' whenever the user switches to the second tab.
''' </summary>
<Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
 SRDescription(GetType(ResMngr), "ControlSelNodesDiffSelectedDesignNodesDescription")>
Public ReadOnly Property SelectedDesignNodes() As DesignNodes
  Get
    Return ctrlSelNodesDiff.SelectedDesignNodes
  End Get
End Property

''' <summary>
''' Property of the selector; the definition editor has a separate one, exposed as DiffDocProperty.
''' </summary>
<Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
 SRDescription(GetType(ResMngr), "ControlSelNodesDiffDocPropertyDescription")>
Public Property DocProperty() As String
  Get
    Return ctrlSelNodesDiff.DocProperty
  End Get
  Set(value As String)
    ctrlSelNodesDiff.DocProperty = value
  End Set
End Property

<Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffFilterDescription")>
Public Property Filter() As String
  Get
    Return ctrlSelNodesDiff.Filter
  End Get
  Set(value As String)
    ctrlSelNodesDiff.Filter = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlSelNodesDiffLiveSearchEnabledDescription"), DefaultValue(False), SRCategory(GetType(ResMngr), "Layout")>
Public Property LiveSearchEnabled() As Boolean
  Get
    Return ctrlSelNodesDiff.LiveSearchEnabled
  End Get
  Set(value As Boolean)
    ctrlSelNodesDiff.LiveSearchEnabled = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlSelNodesDiffLiveSearchLabelDescription"), SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffLiveSearchLabelDefVal"),
 SRCategory(GetType(ResMngr), "Layout")>
Public Property LiveSearchLabel() As String
  Get
    Return ctrlSelNodesDiff.LiveSearchLabel
  End Get
  Set(value As String)
    ctrlSelNodesDiff.LiveSearchLabel = value
  End Set
End Property

''' <summary>
''' The getter reads only the selector, while the setter writes both children. The selector's copy
''' is lowered on each return to the first tab. For example, after setting 10 and defining 3 diffs,
''' switching back makes the getter return 7.
''' </summary>
<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlSelNodesDiffMaxCheckedItemsDescription"), SRCategory(GetType(ResMngr), "Layout")>
Public Property MaxCheckedItems() As Integer
  Get
    Return ctrlSelNodesDiff.MaxCheckedItems
  End Get
  Set(value As Integer)
    ctrlSelNodesDiff.MaxCheckedItems = value
    ctrlDiffDefinition.MaxCheckedItems = value
  End Set
End Property

''' <summary>
''' Reaches only the selector; the definition editor has no counterpart here.
''' </summary>
<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlSelNodesDiffStartupCheckedItemsDescription"), SRCategory(GetType(ResMngr), "Layout")>
Public Property StartupCheckedItems() As Integer
  Get
    Return ctrlSelNodesDiff.StartupCheckedItems
  End Get
  Set(value As Integer)
    ctrlSelNodesDiff.StartupCheckedItems = value
  End Set
End Property

#Region "ctrlSelNodesDiff properties"
''' <summary>
''' The properties in this region only change captions and tooltips of the selector's grid; they do
''' not affect selection or limits.
''' </summary>
<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffTitleDefaultValue"),
SRCategory(GetType(ResMngr), "Appearance")>
Public Property SelNodesTitle() As String
  Get
    Return ctrlSelNodesDiff.Title
  End Get
  Set(value As String)
    ctrlSelNodesDiff.Title = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvTxtDescriptionTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvTxtDescrTitleDefVal"),
SRCategory(GetType(ResMngr), "Appearance")>
Public Property SelNodesdgvTxtDescriptionTitle() As String
  Get
    Return ctrlSelNodesDiff.dgvTxtDescriptionTitle
  End Get
  Set(value As String)
    ctrlSelNodesDiff.dgvTxtDescriptionTitle = value
  End Set
End Property
<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvCheckboxDiffTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvChkDiffTitleDefVal"),
SRCategory(GetType(ResMngr), "Appearance")>
Public Property SelNodesdgvCheckboxDiffTitle() As String
  Get
    Return ctrlSelNodesDiff.dgvCheckboxDiffTitle
  End Get
  Set(value As String)
    ctrlSelNodesDiff.dgvCheckboxDiffTitle = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvCheckboxDiffPercentTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvChkDiffPercTitleDefVal"),
SRCategory(GetType(ResMngr), "Appearance")>
Public Property SelNodesdgvCheckboxDiffPercentTitle() As String
  Get
    Return ctrlSelNodesDiff.dgvCheckboxDiffPercentTitle
  End Get
  Set(value As String)
    ctrlSelNodesDiff.dgvCheckboxDiffPercentTitle = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvTxtDescriptionTooltipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvTxtDescrTooltipDefVal"),
SRCategory(GetType(ResMngr), "Appearance")>
Public Property SelNodesdgvTxtDescriptionTooltipText() As String
  Get
    Return ctrlSelNodesDiff.dgvTxtDescriptionTooltipText
  End Get
  Set(value As String)
    ctrlSelNodesDiff.dgvTxtDescriptionTooltipText = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvCheckboxDiffTooltipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvCkxDiffTooltipDefVal"),
SRCategory(GetType(ResMngr), "Appearance")>
Public Property SelNodesdgvCheckboxDiffTooltipText() As String
  Get
    Return ctrlSelNodesDiff.dgvCheckboxDiffTooltipText
  End Get
  Set(value As String)
    ctrlSelNodesDiff.dgvCheckboxDiffTooltipText = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlSelNodesDiffdgvCheckboxDiffPercentTooltipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlSelNodesDiffdgvCkxDiffPerTooltipDefVal"),
SRCategory(GetType(ResMngr), "Appearance")>
Public Property SelNodesdgvCheckboxDiffPercentTooltipText() As String
  Get
    Return ctrlSelNodesDiff.dgvCheckboxDiffPercentTooltipText
  End Get
  Set(value As String)
    ctrlSelNodesDiff.dgvCheckboxDiffPercentTooltipText = value
  End Set
End Property

#End Region

#Region "ctrlDiffDefinition properties"

''' <summary>
''' Returns the definition editor's collection itself. Its Count feeds the selector's limit in
''' ctrlTab_SelectedIndexChanged.
''' </summary>
<Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
 SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionDiffCollectionDescription")>
Public ReadOnly Property DiffCollection() As DiffDefinitions
  Get
    Return ctrlDiffDefinition.DiffCollection
  End Get
End Property

<Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
 SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionErrorTextDescription")>
Public ReadOnly Property ErrorText() As String
  Get
    ' Starts from the definition editor's message and appends the selector's message after it.
    Dim retVal As String = ctrlDiffDefinition.ErrorText

    Dim TmpErrText As String = ctrlSelNodesDiff.ErrorText
    ' A line break goes in only when both parts have text. So "A" and "B" give "A", newline, "B",
    ' while an empty definition message and "B" give just "B".
    If Not String.IsNullOrWhiteSpace(retVal) AndAlso Not String.IsNullOrWhiteSpace(TmpErrText) Then
      retVal &= Environment.NewLine
    End If

    ' VB's & treats Nothing as an empty string, so the result is a string even when both children
    ' report Nothing.
    retVal &= TmpErrText

    Return retVal
  End Get
End Property

''' <summary>
''' Doc property of the definition editor, kept apart from DocProperty, which belongs to the
''' selector.
''' </summary>
<Browsable(False), Localizable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
 SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionDiffDocPropertyDescription")>
Public Property DiffDocProperty() As String
  Get
    Return ctrlDiffDefinition.DocProperty
  End Get
  Set(value As String)
    ctrlDiffDefinition.DocProperty = value
  End Set
End Property

#Region "Columns Property"

''' <summary>
''' The properties in this region set the column captions, tooltips and default diff value of the
''' definition editor's grid, and nothing on the selector.
''' </summary>
<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
  SRDescription(GetType(ResMngr), "ControlDiffDefDiffDefaultValueDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefDiffDefaultValueDefVal"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColDefaultValue() As String
  Get
    Return ctrlDiffDefinition.ColumnDiffDefaultValue
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnDiffDefaultValue = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColCaptionTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColCaptionTitleDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnCaptionTitle() As String
  Get
    Return ctrlDiffDefinition.ColumnCaptionTitle
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnCaptionTitle = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColPosTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColPosTitleDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnPosTitle() As String
  Get
    Return ctrlDiffDefinition.ColumnPosTitle
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnPosTitle = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColDiffTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColDiffTitleDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnDiffTitle() As String
  Get
    Return ctrlDiffDefinition.ColumnDiffTitle
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnDiffTitle = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColFromTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColFromTitleDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnFromTitle() As String
  Get
    Return ctrlDiffDefinition.ColumnFromTitle
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnFromTitle = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColToTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColToTitleDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnToTitle() As String
  Get
    Return ctrlDiffDefinition.ColumnToTitle
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnToTitle = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColActiveToolTipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColActiveToolTipTextDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnActiveToolTipText() As String
  Get
    Return ctrlDiffDefinition.ColumnActiveToolTipText
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnActiveToolTipText = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColCaptionToolTipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColCaptionToolTipTextDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnCaptionToolTipText() As String
  Get
    Return ctrlDiffDefinition.ColumnCaptionToolTipText
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnCaptionToolTipText = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColPosToolTipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColPosToolTipTextDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnPosToolTipText() As String
  Get
    Return ctrlDiffDefinition.ColumnPosToolTipText
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnPosToolTipText = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColDiffToolTipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColDiffToolTipTextDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnDiffToolTipText() As String
  Get
    Return ctrlDiffDefinition.ColumnDiffToolTipText
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnDiffToolTipText = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColFromToolTipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColFromToolTipTextDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnFromToolTipText() As String
  Get
    Return ctrlDiffDefinition.ColumnFromToolTipText
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnFromToolTipText = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "ControlDiffDefColToToolTipTextDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffDefColToToolTipTextDefaultValue"),
  SRCategory(GetType(ResMngr), "Appearance")>
Public Property DiffColumnToToolTipText() As String
  Get
    Return ctrlDiffDefinition.ColumnToToolTipText
  End Get
  Set(value As String)
    ctrlDiffDefinition.ColumnToToolTipText = value
  End Set
End Property

#End Region

#Region "DiffPerc,DiffValue"

''' <summary>
''' Display texts for the two diff kinds in the definition editor: a plain value and a percentage.
''' </summary>
<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "DiffTypesDiffValueDescription"), SRDefaultValue(GetType(ResMngr), "DiffTypesDiffValueDisplayName"),
SRCategory(GetType(ResMngr), "Layout")>
Public Property DiffValueText() As String
  Get
    Return ctrlDiffDefinition.DiffValueText
  End Get
  Set(value As String)
    ctrlDiffDefinition.DiffValueText = value
  End Set
End Property

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
 SRDescription(GetType(ResMngr), "DiffTypesDiffPercDescription"), SRDefaultValue(GetType(ResMngr), "DiffTypesDiffPercDisplayName"),
 SRCategory(GetType(ResMngr), "Layout")>
Public Property DiffPercText() As String
  Get
    Return ctrlDiffDefinition.DiffPercText
  End Get
  Set(value As String)
    ctrlDiffDefinition.DiffPercText = value
  End Set
End Property

#End Region

#End Region

#End Region

#Region "PropertiesTabs"

#Region "SelNodesDiff Tab"

''' <summary>
''' Reads and writes the tab page caption directly, replacing the resource text set in the
''' constructor.
''' </summary>
<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlDiffTabsTabSelNodesDiffNameDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffTabsTabSelNodesDiffNameDefVal"),
SRCategory(GetType(ResMngr), "Layout")>
Public Property TabSelNodesDiffName() As String
  Get
    Return TabSelNodesDiff.Text
  End Get
  Set(value As String)
    TabSelNodesDiff.Text = value
  End Set
End Property

#End Region

#Region "DiffDefinition Tab"

<Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
SRDescription(GetType(ResMngr), "ControlDiffTabsTabDiffDefinitionNameDescription"), SRDefaultValue(GetType(ResMngr), "ControlDiffTabsTabDiffDefinitionNameDefVal"),
SRCategory(GetType(ResMngr), "Layout")>
Public Property TabDiffDefinitionName() As String
  Get
    Return TabDiffDefinition.Text
  End Get
  Set(value As String)
    TabDiffDefinition.Text = value
  End Set
End Property

#End Region

#End Region

#Region "Non Properites from Controls In Tab"

''' <summary>
''' Keeps the two tabs consistent whenever the visible tab changes. Index 1 is the definition tab,
''' and any other index takes the Else branch.
''' </summary>
Private Sub ctrlTab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ctrlTab.SelectedIndexChanged
  Dim checkedItemsLimit As Integer

  If ctrlTab.SelectedIndex = 1 Then
    ' The selection is copied at the moment of switching. Nodes checked later in the selector
    ' reach the definition editor only on the next switch to this tab.
    ctrlDiffDefinition.SelectedDesignNodes = ctrlSelNodesDiff.SelectedDesignNodes
  Else
    ' The definition control keeps the value last set through MaxCheckedItems; only the
    ' selector's copy is lowered below, so each pass starts from the same overall limit.
    checkedItemsLimit = ctrlDiffDefinition.MaxCheckedItems

    ' A limit of 0 is treated as 100 for this calculation only; the definition editor keeps its 0.
    If checkedItemsLimit = 0 Then
      checkedItemsLimit = 100
    End If

    ' With a limit of 10 and 3 diffs defined, the selector may check 7. With 0 taken as 100 and 3
    ' diffs, it may check 97. The difference is passed on as computed, without clamping.
    ctrlSelNodesDiff.MaxCheckedItems = checkedItemsLimit - ctrlDiffDefinition.DiffCollection.Count

  End If
  ' Raised after the synchronisation for either tab, so listeners see the updated selection and
  ' limits.
  OnTabChanged()
End Sub

#End Region

#Region "Events"

''' <summary>
''' Parameterless, so COM clients can handle it without .NET event argument types.
''' </summary>
Public Event TabChanged()
Protected Sub OnTabChanged()
  RaiseEvent TabChanged()
End Sub

#End Region

#Region "COM registration function(s)"
''' <summary>
''' Called when the assembly is registered for COM; the helper registers this type as a control
''' together with the value of BitmapId as text.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Never), ComRegisterFunction()>
Private Shared Sub Register(t As Type)
  ComRegistration.RegisterControl(t, BitmapId.ToString())
End Sub

''' <summary>
''' Counterpart of Register, called when the assembly is unregistered for COM.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Never), ComUnregisterFunction()>
Private Shared Sub Unregister(t As Type)
  ComRegistration.UnregisterControl(t)
End Sub

''' <summary>
''' Returns the text the helper builds for this type and the given code base path, using the same
''' BitmapId as Register.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Never), ComRegFileGenFunction>
Private Shared Function RegFileGen(t As Type, customCodeBasePath As String) As String
  Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString())
End Function

#End Region

#Region "Base code for COM object"
''' <summary>
''' Passed as text to both Register and RegFileGen, so registering and generating registration text
''' use the same value.
''' </summary>
Private Const BitmapId As Integer = 112
#Region "Custom Events"
''' <summary>
''' Shadows UserControl.Click with a parameterless event that COM clients can consume; it is raised
''' from the base Click handler below.
''' </summary>
Public Shadows Event Click()
Public Event DblClick()
#End Region

#Region "Default UserControl Events"
''' <summary>
''' Turns the inherited Click, which carries sender and arguments, into the parameterless Click
''' declared above.
''' </summary>
Private Sub InteropUserControl_Click(sender As Object, e As EventArgs) Handles MyBase.Click
  RaiseEvent Click()
End Sub

''' <summary>
''' Raises DblClick from the inherited DoubleClick event, with no arguments.
''' </summary>
Private Sub InteropUserControl_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
  RaiseEvent DblClick()
End Sub
#End Region

#Region "Non-browsable overridden properties that should VB6-compatible types and marked as non-browsable"
''' <summary>
''' Re-declared only to expose a plain Boolean to COM clients; reads and writes go straight to the
''' base property.
''' </summary>
Public Overloads Property Visible As Boolean
  Get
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

''' <summary>
''' COM callers pass colors as OLE color integers; the helpers convert between those and
''' System.Drawing.Color in each direction.
''' </summary>
Public Overloads Property ForegroundColor As Integer
  Get
    Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
  End Get
  Set(value As Integer)
    MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
  End Set
End Property

Public Overloads Property BackgroundColor As Integer
  Get
    Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
  End Get
  Set(value As Integer)
    MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
  End Set
End Property

''' <summary>
''' The getter always returns Nothing. A non-null value shows an information box, and the base image
''' is cleared in every case, including when Nothing is assigned.
''' </summary>
Public Overrides Property BackgroundImage As Image
  Get
    Return Nothing
  End Get
  Set(value As Image)
    If value IsNot Nothing Then
      MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
    End If

    MyBase.BackgroundImage = Nothing
  End Set
End Property
#End Region

#Region "Non-browsable inherited methods that should be browsable"
''' <summary>
''' Overridden only so that the inherited method appears on this class; it calls the base version
''' unchanged.
''' </summary>
Public Overrides Sub Refresh()
  MyBase.Refresh()
End Sub
#End Region

#Region "Make pointer to Form.Validation Visible to Subs"

''' <summary>
''' Losing focus is handed to the shared helper, which receives the control itself.
''' </summary>
Private Sub UserControl_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
  ActiveXControlHelpers.HandleFocus(Me)
End Sub

#End Region

#Region "Make WndProc focus/activate handling behave intuitively in run-time environment"
<System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, UnmanagedCode:=True), System.Diagnostics.DebuggerHidden()>
Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
  ' Windows message numbers checked below: set focus, parent notify, left and right button down,
  ' and destroy.
  Const WM_SETFOCUS As Integer = 7
  Const WM_PARENTNOTIFY As Integer = 528
  Const WM_LBUTTONDOWN As Integer = 513
  Const WM_RBUTTONDOWN As Integer = 516
  Const WM_DESTROY As Integer = 2

  ' Raises Enter when the control window itself gets focus.
  If m.Msg = WM_SETFOCUS Then
    Me.OnEnter(New EventArgs())
  ElseIf m.Msg = WM_PARENTNOTIFY AndAlso (m.WParam.ToInt32() = WM_LBUTTONDOWN OrElse m.WParam.ToInt32() = WM_RBUTTONDOWN) Then
    If Me.ContainsFocus = False Then
      Me.OnEnter(New EventArgs())
    End If
  ElseIf m.Msg = WM_DESTROY Then
    ' Disposes when the window is destroyed, unless it is already disposed or disposing. It also
    ' skips this while the handle is being recreated, because that destroys the window but the
    ' control lives on.
    If Me.IsDisposed = False AndAlso Me.Disposing = False AndAlso Me.RecreatingHandle = False Then
      Me.Dispose()
    End If
  End If

  ' The base handler runs for every message, including the ones handled above, so default
  ' processing is never skipped.
  MyBase.WndProc(m)

End Sub

#End Region

#Region "Handlers for the ControlAdded Event"
''' <summary>
''' Each control added directly to this one is wired to ValidationHandler through the helper, so
''' validation can fire from children.
''' </summary>
Private Sub InteropUserControl_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
  ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
End Sub

Friend Sub ValidationHandler(sender As Object, e As EventArgs)
  ' NB: In the context of a container, when a constituent control loses focus, this does not
  ' necessarily affect the container's Focused property which returns the same thing as it
  ' did before the focus change, so we use the Leave, Validating, and Validated events of
  ' the container to trigger these events, as these ARE fired in the context of the container.
  If Not Me.ContainsFocus Then
    ' Leave is raised only when focus has left the whole composite, not when it moves between its
    ' children.
    Me.OnLeave(e)
    ' Validating and Validated run only when the container itself has CausesValidation set.
    If Me.CausesValidation Then
      Dim cea As New System.ComponentModel.CancelEventArgs()
      Me.OnValidating(cea)
      ' On cancel, focus goes back to the last active child, if any, and Validated is not
      ' raised.
      If cea.Cancel Then
        If Me.ActiveControl IsNot Nothing Then Me.ActiveControl.Focus()
      Else
        Me.OnValidated(e)
      End If
    End If
  End If
End Sub
#End Region


#End Region

End Class
