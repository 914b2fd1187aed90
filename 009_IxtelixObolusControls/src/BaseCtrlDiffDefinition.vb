' Lets the user edit a list of difference definitions in a data grid, and turns the list into a
' compact XML string and back. Rows are bound through DiffDefinitionsBindingSource.
' RefreshDataSource fills the From/To combo columns by merging the names in _colListCbo with the
' captions of active definitions, slot by position; FillPos fills the position combo from that
' result. FillDiffs trims the list and pads it with default rows before editing. The grid's
' begin/end edit handlers remember the chosen From/To names and put them back after the combo
' entries are renumbered. DiffCollection picks the active, validated rows in position order and
' records their column names; GetDocProperty serializes it, and SetDocProperty rebuilds the list
' from such a string.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization

Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Utilities


''' <summary>
''' base UserControl class for Diff datagrid definition.
''' </summary>
Partial Friend Class BaseCtrlDiffDefinition
    Inherits UserControl

    ''' <summary>
    ''' Entries of the From/To combos, each with a 1-based number as value and "n - name" as text.
    ''' RefreshDataSource replaces its contents and FillDiffs appends to it; SaveColumnNames and
    ''' CellEndEdit search it.
    ''' </summary>
    Friend _cboList As New List(Of Column)
    ''' <summary>
    ''' "from,to" name pairs of the checked rows. CellBeginEdit captures them when column 2 is
    ''' edited, and CellEndEdit reads them back in the same row order.
    ''' </summary>
    Dim oldVals(100) As String
    ''' <summary>
    ''' Text of the cell value when editing began. CellEndEdit compares the new value with it to
    ''' decide whether to tick the row.
    ''' </summary>
    Dim _oldVal As String
    Private _maxCheckedItems As Integer
    Private _diffValueText As String

    Private _columnDiffDefaultValue As String
    Private _diffPercText As String
    ''' <summary>
    ''' Names that RefreshDataSource copies first on every pass; they fill the slots not claimed by
    ''' an active definition's position.
    ''' </summary>
    Friend _colListCbo As New List(Of Column)

    ''' <summary>
    ''' Declaration and opening root element. SetDocProperty puts these in front of the stored
    ''' fragment, because GetDocProperty cuts everything before the first item while keeping the
    ''' closing root tag, so the two parts form a whole document again.
    ''' </summary>
    Dim _xmlDef As String =
        "<?xml version=""1.0"" encoding=""utf-16""?><DiffDefinitions xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">"

    ''' <summary>
    ''' con.
    ''' </summary>
    Friend Sub New()
        ' Richiamata per progettare il Form.
        InitializeComponent()

        ' Only the designer columns are shown, so the fixed cell indices used below stay valid: 0
        ' for the check box, 4 and 5 for the From and To combos.
        dgvDiff.AutoGenerateColumns = False
        ' The grid gets the real list at once: Mono's grid leaves its columns unbound when the
        ' list first arrives while a tab switch shows it.
        DiffDefinitionsBindingSource.DataSource = New DiffDefinitions
        dgvDiff.DataSource = DiffDefinitionsBindingSource
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        InitializeValues()
    End Sub

    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionDiffCollectionDescription")>
    Friend ReadOnly Property DiffCollection As Ixtelix.Obolus.Controls.DiffDefinitions
        Get
            ' Reading this property has a side effect: SaveColumnNames writes the current combo
            ' names into each chosen item, so the serialized output carries names as well as
            ' numbers.
            Dim newDiffCol As New DiffDefinitions
            For Each diffItm In (From itm In DiffDefinitions Order By itm.Position)
                ' Rows with Active False, such as the padding rows FillDiffs adds, are left out,
                ' and so are rows that are not validated.
                If diffItm.Active And diffItm.isValidated Then
                    SaveColumnNames(diffItm)
                    newDiffCol.Add(diffItm)
                End If
            Next
            Return newDiffCol
        End Get
    End Property

    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionDiffDefinitionsDescription")>
    Friend ReadOnly Property DiffDefinitions As Ixtelix.Obolus.Controls.DiffDefinitions
        Get
            If DiffDefinitionsBindingSource Is Nothing Then Return Nothing
            ' If the data source is the type itself rather than an instance, an empty collection
            ' is put in its place, so the cast below has a list to return.
            If DiffDefinitionsBindingSource.DataSource Is GetType(Ixtelix.Obolus.Controls.DiffDefinitions) Then _
                DiffDefinitionsBindingSource.DataSource = New Ixtelix.Obolus.Controls.DiffDefinitions
            ' Returns the live list the grid edits, so Add or Remove on it changes the grid's
            ' rows.
            Return DirectCast(DiffDefinitionsBindingSource.List, Ixtelix.Obolus.Controls.DiffDefinitions)
        End Get
    End Property

    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionCurrentDiffDefinitionDescription")>
    Private ReadOnly Property CurrentDiffDefinition As DiffDefinition
        Get
            ' Nothing when no row is current, or when the current item is not a DiffDefinition.
            If DiffDefinitionsBindingSource.Current Is Nothing Then Return Nothing
            If Not TypeOf DiffDefinitionsBindingSource.Current Is DiffDefinition Then Return Nothing
            Return DirectCast(DiffDefinitionsBindingSource.Current, DiffDefinition)
        End Get
    End Property

    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionErrorTextDescription")>
    Public ReadOnly Property ErrorText As String
        Get
            ' Reading errors also moves the grid's selection to cell 0 of the current row.
            If Me.dgvDiff.CurrentRow IsNot Nothing Then Me.dgvDiff.CurrentRow.Cells(0).Selected = True
            Dim errs As String = Nothing
            For Each dfnItm In DiffDefinitions
                If Not String.IsNullOrWhiteSpace(dfnItm.Error) Then
                    ' The result is Nothing when no item has an error; otherwise each message is
                    ' followed by a newline, so errors "A" and "B" give "A", newline, "B",
                    ' newline.
                    errs = errs & dfnItm.Error & Environment.NewLine
                End If
            Next
            Return errs
        End Get
    End Property

    ''' <summary>
    ''' rappresenta la proprieta da salvare all'interno del documento office.
    ''' </summary>
    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionDocPropertyDescription")>
    Public Property DocProperty() As String
        Get
            ' Goes through the same pair of methods as direct callers, so the stored string always
            ' uses the shortened "<DF " format.
            Return GetDocProperty()
        End Get
        Set(ByVal value As String)
            SetDocProperty(value)
        End Set
    End Property

    ''' <summary>
    ''' rappresenta il numero massimo di items check dentro il grid.
    ''' </summary>
    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "BaseCtrlDiffDefinitionMaxCheckedItemsDescription")>
    <DefaultValue(0)>
    <SRCategory(GetType(ResMngr), "Category Layout")>
    Public Property MaxCheckedItems() As Integer
        Get
            Return _maxCheckedItems
        End Get
        Set(ByVal value As Integer)
            ' No range check here. FillDiffs treats 0 as "no limit" and then pads with 100 default
            ' rows.
            _maxCheckedItems = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "DiffTypesDiffValueDescription")>
    <SRDefaultValue(GetType(ResMngr), "DiffTypesDiffValueDisplayName")>
    <SRCategory(GetType(ResMngr), "Layout")>
    Public Property DiffValueText() As String
        Get
            Return _diffValueText
        End Get
        Set(ByVal value As String)
            ' FillcboDiffTypes reads this text only once, from InitializeValues, so a value set
            ' later does not rename the entry already in the type combo.
            _diffValueText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "DiffTypesDiffPercDescription")>
    <SRDefaultValue(GetType(ResMngr), "DiffTypesDiffPercDisplayName")>
    <SRCategory(GetType(ResMngr), "Layout")>
    Public Property DiffPercText() As String
        Get
            Return _diffPercText
        End Get
        Set(ByVal value As String)
            ' Like DiffValueText, this is read into the type combo only when the control is built.
            _diffPercText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefDiffDefaultValueDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefDiffDefaultValueDefVal")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnDiffDefaultValue() As String
        Get
            Return _columnDiffDefaultValue
        End Get
        Set(ByVal value As String)
            ' Prefix of the captions FillDiffs generates (prefix & index). SaveColumnNames also
            ' uses its length to decide how many leading characters to cut from the combo text.
            _columnDiffDefaultValue = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColCaptionTitleDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColCaptionTitleDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnCaptionTitle() As String
        Get
            ' This property and the title and tooltip properties after it keep no field of their
            ' own. They write the grid columns directly, so a value set after construction
            ' replaces the resource text from InitializeValues.
            Return colCaption.HeaderText
        End Get
        Set(ByVal value As String)
            colCaption.HeaderText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColPosTitleDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColPosTitleDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnPosTitle() As String
        Get
            Return colPosition.HeaderText
        End Get
        Set(ByVal value As String)
            colPosition.HeaderText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColDiffTitleDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColDiffTitleDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnDiffTitle() As String
        Get
            Return colDiff.HeaderText
        End Get
        Set(ByVal value As String)
            colDiff.HeaderText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColFromTitleDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColFromTitleDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnFromTitle() As String
        Get
            Return colColumnFrom.HeaderText
        End Get
        Set(ByVal value As String)
            colColumnFrom.HeaderText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColToTitleDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColToTitleDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnToTitle() As String
        Get
            Return colColumnTo.HeaderText
        End Get
        Set(ByVal value As String)
            colColumnTo.HeaderText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColActiveToolTipTextDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColActiveToolTipTextDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnActiveToolTipText() As String
        Get
            Return colActive.ToolTipText
        End Get
        Set(ByVal value As String)
            colActive.ToolTipText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColCaptionToolTipTextDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColCaptionTooltipTextDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnCaptionToolTipText() As String
        Get
            Return colCaption.ToolTipText
        End Get
        Set(ByVal value As String)
            colCaption.ToolTipText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColPosToolTipTextDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColPosToolTipTextDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnPosToolTipText() As String
        Get
            Return colPosition.ToolTipText
        End Get
        Set(ByVal value As String)
            colPosition.ToolTipText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColDiffToolTipTextDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColDiffToolTipTextDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnDiffToolTipText() As String
        Get
            Return colDiff.ToolTipText
        End Get
        Set(ByVal value As String)
            colDiff.ToolTipText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColFromToolTipTextDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColFromToolTipTextDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnFromToolTipText() As String
        Get
            Return colColumnFrom.ToolTipText
        End Get
        Set(ByVal value As String)
            colColumnFrom.ToolTipText = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefColToToolTipTextDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlDiffDefColToToolTipTextDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property ColumnToToolTipText() As String
        Get
            Return colColumnTo.ToolTipText
        End Get
        Set(ByVal value As String)
            colColumnTo.ToolTipText = value
        End Set
    End Property

    ''' <summary>
    ''' inizializzazione delle variabili.
    ''' </summary>
    Private Sub InitializeValues()
        _diffValueText = ResMngr.Get("DiffTypesDiffValueDisplayName")
        _diffPercText = ResMngr.Get("DiffTypesDiffPercDisplayName")
        ' Must run after the two text fields above are set, because FillcboDiffTypes reads them
        ' through DiffValueText and DiffPercText.
        FillcboDiffTypes()
        _columnDiffDefaultValue = ResMngr.Get("ControlDiffDefDiffDefaultValueDefVal")
        colActive.ToolTipText = ResMngr.Get("ControlDiffDefColActiveToolTipTextDefaultValue")
        colCaption.HeaderText = ResMngr.Get("ControlDiffDefColCaptionTitleDefaultValue")
        colCaption.ToolTipText = ResMngr.Get("ControlDiffDefColCaptionToolTipTextDefaultValue")
        colDiff.HeaderText = ResMngr.Get("ControlDiffDefColDiffTitleDefaultValue")
        colDiff.ToolTipText = ResMngr.Get("ControlDiffDefColDiffToolTipTextDefaultValue")
        colPosition.HeaderText = ResMngr.Get("ControlDiffDefColPosTitleDefaultValue")
        colPosition.ToolTipText = ResMngr.Get("ControlDiffDefColPosToolTipTextDefaultValue")
        colColumnFrom.HeaderText = ResMngr.Get("ControlDiffDefColFromTitleDefaultValue")
        colColumnFrom.ToolTipText = ResMngr.Get("ControlDiffDefColFromToolTipTextDefaultValue")
        colColumnTo.HeaderText = ResMngr.Get("ControlDiffDefColToTitleDefaultValue")
        colColumnTo.ToolTipText = ResMngr.Get("ControlDiffDefColToToolTipTextDefaultValue")
        ' 0 means FillDiffs applies no limit on the number of rows.
        _maxCheckedItems = 0
    End Sub

    ''' <summary>
    ''' Finds ColumnFrom and ColumnTo among the combo values in _cboList and stores the entry's
    ''' text, minus its first prefix-length characters, as the name. With a 4-character prefix, j is
    ''' 5, and "3 - Sales" becomes "Sales". A value of 0 or less, or no matching entry, leaves the
    ''' name as it was.
    ''' </summary>
    Friend Sub SaveColumnNames(ByRef itm As DiffDefinition)
        ' The ByRef parameter is copied to a local because Visual Basic does not allow a ByRef
        ' parameter inside the query's lambda.
        Dim curItm As DiffDefinition = itm
        Dim j As Integer = ColumnDiffDefaultValue.Length + 1
        If itm.ColumnFrom > 0 Then
            ' CInt converts the stored value; the entries built in this class always hold numbers.
            Dim lst = (From item In _cboList Where CInt(item.CboValueMember) = curItm.ColumnFrom).ToList
            If lst.Count > 0 Then
                Dim s = Mid(lst(0).CboDisplayMember, j)
                itm.ColumnFromName = s
            End If
        End If
        If itm.ColumnTo > 0 Then
            Dim lst = (From item In _cboList Where CInt(item.CboValueMember) = curItm.ColumnTo).ToList
            If lst.Count > 0 Then
                Dim s = Mid(lst(0).CboDisplayMember, j)
                itm.ColumnToName = s
            End If
        End If
    End Sub

    Friend Sub RestoreColumnNames()
        ' The i-th active definition is paired with grid row i, so the grid must have at least as
        ' many rows as there are active definitions.
        Dim diffCol = (From df In DiffDefinitions Where df.Active).ToList
        For i As Integer = 0 To diffCol.Count - 1
            ' A combo cell whose shown text no longer contains the saved name is cleared; an empty
            ' cell or an empty saved name leaves the cell untouched.
            If Not String.IsNullOrWhiteSpace(CStr(dgvDiff.Rows(i).Cells(4).EditedFormattedValue)) AndAlso _
                Not String.IsNullOrWhiteSpace(diffCol(i).ColumnFromName) AndAlso _
                Not CStr(dgvDiff.Rows(i).Cells(4).EditedFormattedValue).Contains(diffCol(i).ColumnFromName) Then _
            dgvDiff.Rows(i).Cells(4).Value = Nothing
            If Not String.IsNullOrWhiteSpace(CStr(dgvDiff.Rows(i).Cells(5).EditedFormattedValue)) AndAlso _
                Not String.IsNullOrWhiteSpace(diffCol(i).ColumnToName) AndAlso _
                Not CStr(dgvDiff.Rows(i).Cells(5).EditedFormattedValue).Contains(diffCol(i).ColumnToName) Then _
            dgvDiff.Rows(i).Cells(5).Value = Nothing
            ' The saved names are dropped, so the next DiffCollection read fills them anew from
            ' the current combos.
            diffCol(i).ColumnFromName = Nothing
            diffCol(i).ColumnToName = Nothing
        Next
    End Sub

    ''' <summary>
    ''' riempie la collection con i dati default e i nomi delle chart gia presenti.
    ''' </summary>
    Friend Sub FillDiffs(ByVal objItems As Integer)
        ' Removes inactive rows, works out how many new rows fit (MaxCheckedItems - objItems -
        ' rows left), and adds default rows captioned prefix0, prefix1, and so on. For example,
        ' with a limit of 5, objItems 2 and one active row, newObjs is 2. If prefix0 already
        ' exists, the loop adds only prefix1, and the extra loop then adds prefix2.
        Dim index2 As Integer = -1, j As Integer
        For j = Me.DiffDefinitions.Count - 1 To 0 Step -1
            ' The loop runs backwards so a removal does not shift rows it has yet to visit.
            If Not Me.DiffDefinitions(j).Active Then Me.DiffDefinitions.Remove(Me.DiffDefinitions(j))
        Next

        Dim newObjs As Integer = MaxCheckedItems - objItems - Me.DiffDefinitions.Count
        ' When too many rows remain, unvalidated rows go too. If the count is still negative, the
        ' loop below adds nothing.
        If newObjs < 0 Then
            For j = Me.DiffDefinitions.Count - 1 To 0 Step -1
                If Not Me.DiffDefinitions(j).isValidated Then Me.DiffDefinitions.Remove(Me.DiffDefinitions(j))
            Next
            newObjs = MaxCheckedItems - objItems - Me.DiffDefinitions.Count
        End If
        ' Zero means no limit, and this overrides whatever was computed above.
        If MaxCheckedItems = 0 Then newObjs = 100

        For i As Integer = 0 To newObjs - 1
            If Me.DiffDefinitions.Where(Function(itm) itm.Caption = ColumnDiffDefaultValue & i.ToString).Count > 0 Then
                index2 += 1
            Else
                Me.DiffDefinitions.Add(New DiffDefinition(False, ColumnDiffDefaultValue & i.ToString, DiffTypes.DiffValue, 0, 0, 0))
            End If
        Next

        If index2 > -1 Then
            ' One extra row for each caption that was skipped because it already existed, numbered
            ' after the loop's range.
            For i As Integer = newObjs To newObjs + index2
                Me.DiffDefinitions.Add(New DiffDefinition(False, ColumnDiffDefaultValue & i.ToString, DiffTypes.DiffValue, 0, 0, 0))
            Next
        End If

        For Each itm In DiffDefinitions
            If itm.Active Then
                ' Value and text are both the running count, so the numbering continues after
                ' whatever _cboList already holds.
                _cboList.Add(New Column(_cboList.Count + 1, CStr(_cboList.Count + 1)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' riempie il combo delle posizioni in base al numero di chart selezionate/presenti nel documento office.
    ''' </summary>
    Friend Sub FillPos(ByVal _lst As List(Of Column))
        ' Builds one entry per item, numbered 1 to the list's count, and passes 0 with the
        ' indented null-value text to CboItems, the same pair RefreshDataSource uses.
        Dim _cboPosList As New List(Of Column)
        For i As Integer = 1 To _lst.Count
            _cboPosList.Add(New Column(i, i.ToString))
        Next
        Me.CboPosItemsBindingSource.DataSource = _
            New CboItems(New BindingSource(_cboPosList, Nothing), 0, "    <" & ResMngr.Get("cboDiffNullValue") & ">")
    End Sub

    Public Function GetDocProperty() As String
        Dim xmlser As New XmlSerializer(GetType(DiffDefinitions))
        Dim output As New StringWriter()
        Dim writer As New XmlTextWriter(output)
        ' No indentation, so the result is a single line.
        writer.Formatting = Formatting.None
        xmlser.Serialize(writer, DiffCollection)
        ' Serializing reads DiffCollection, which also refreshes the items' column names.
        Dim tmp As String = output.ToString, pos As Integer = tmp.IndexOf("<DiffDefinition ")
        ' IndexOf gives -1 when the collection is empty, so nothing is stored. Position 0 cannot
        ' occur because the declaration comes first.
        If pos < 1 Then Return ""
        ' Everything before the first item is dropped, and each item's start tag is shortened to
        ' "<DF "; SetDocProperty reverses both steps.
        tmp = tmp.Substring(pos) : tmp = tmp.Replace("<DiffDefinition ", "<DF ")
        Return tmp
    End Function

    Public Sub SetDocProperty(ByVal prop As String)
        ' An empty or whitespace string keeps the current list.
        If String.IsNullOrWhiteSpace(prop) Then Exit Sub
        Dim xmlser As New XmlSerializer(GetType(DiffDefinitions))
        prop = prop.Replace("<DF ", "<DiffDefinition ")
        prop = _xmlDef & prop
        Dim input As New StringReader(prop)
        Dim reader As New XmlTextReader(input)
        ' The parser rejects any DTD and resolves no external resources while reading the stored
        ' string.
        reader.DtdProcessing = DtdProcessing.Prohibit
        reader.XmlResolver = Nothing
        ' Replaces the grid's list outright. If the input is malformed, Deserialize throws first
        ' and the old list stays.
        DiffDefinitionsBindingSource.DataSource = CType(xmlser.Deserialize(reader), DiffDefinitions)
    End Sub

    Private Sub dgvDiff_CellBeginEdit(ByVal sender As Object, _
        ByVal e As DataGridViewCellCancelEventArgs) Handles dgvDiff.CellBeginEdit
        ' Before column 2 is edited, which rebuilds and renumbers the combos, the From/To text of
        ' each checked row is saved without its number. The loop strips up to four leading digits,
        ' spaces or dashes, so "3 - Sales" becomes "Sales" and "    <x>" becomes "<x>".
        If e.ColumnIndex = 2 Then
            Dim cnt, v As Integer
            For Each row As DataGridViewRow In dgvDiff.Rows
                If CBool(row.Cells(0).Value) Then
                    Dim fromName As String = row.Cells(4).FormattedValue.ToString, toName As String = row.Cells(5).FormattedValue.ToString
                    v = 0
                    While v < 4
                        If Not Char.IsDigit(fromName.Chars(0)) AndAlso Not Char.IsWhiteSpace(fromName.Chars(0)) AndAlso fromName.Chars(0) <> "-" Then Exit While
                        fromName = Mid(fromName, 2) : v += 1
                    End While
                    v = 0
                    While v < 4
                        If Not Char.IsDigit(toName.Chars(0)) AndAlso Not Char.IsWhiteSpace(toName.Chars(0)) AndAlso toName.Chars(0) <> "-" Then Exit While
                        toName = Mid(toName, 2) : v += 1
                    End While
                    ' cnt counts only checked rows, and CellEndEdit walks the rows in the same
                    ' order to read the pairs back.
                    oldVals(cnt) = fromName & "," & toName : cnt += 1
                End If
            Next
        End If
        ' Cell 0 is the check box, so its value is not remembered.
        If e.ColumnIndex <> 0 Then Me._oldVal = dgvDiff.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
    End Sub

    Private Sub dgvDiff_CellEndEdit(ByVal sender As Object, _
        ByVal e As DataGridViewCellEventArgs) Handles dgvDiff.CellEndEdit
        ' Edits in columns below 4 rebuild the From/To combos. The position list is always rebuilt
        ' from _cboList.
        If e.ColumnIndex < 4 Then RefreshDataSource()
        FillPos(_cboList)
        If e.ColumnIndex = 2 Then
            Dim cnt As Integer, v As Integer, old As String
            For Each row As DataGridViewRow In dgvDiff.Rows
                If CBool(row.Cells(0).Value) Then
                    ' Splits the saved pair at its first comma into the From and To names.
                    v = InStr(oldVals(cnt), ",") : old = Mid(oldVals(cnt), 1, v - 1)
                    For i As Integer = 0 To _cboList.Count - 1
                        ' A row that showed the null placeholder (stripped to "<...>" in
                        ' CellBeginEdit) gets no new value.
                        If old = "<" & ResMngr.Get("cboDiffNullValue") & ">" Then Exit For
                        ' The loop does not stop at a match, so the last entry whose text contains
                        ' the old name sets the 1-based value.
                        If _cboList(i).CboDisplayMember.Contains(old) Then
                            dgvDiff.Rows(cnt).Cells(4).Value = i + 1
                        End If
                    Next
                    old = Mid(oldVals(cnt), v + 1)
                    For i As Integer = 0 To _cboList.Count - 1
                        If old = "<" & ResMngr.Get("cboDiffNullValue") & ">" Then Exit For
                        If _cboList(i).CboDisplayMember.Contains(old) Then
                            dgvDiff.Rows(cnt).Cells(5).Value = i + 1
                        End If
                    Next
                    cnt += 1
                End If
            Next
        End If
        ' A real change to any cell other than the check box ticks that row's box.
        If e.ColumnIndex <> 0 AndAlso dgvDiff.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot Nothing AndAlso _
            dgvDiff.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> _oldVal Then _
                dgvDiff.Rows(e.RowIndex).Cells(0).Value = True
    End Sub

    ''' <summary>
    ''' funzione che rigenera le combo in cui compaiono i nomi delle chart.
    ''' </summary>
    Friend Sub RefreshDataSource()
        ' Fills slots 1 to N, where N is the number of names plus the number of active definitions
        ' plus 1. Each slot takes the active definition with that Position, otherwise the next
        ' name, otherwise the next active definition with Position 0. For names A and B, with X at
        ' Position 2 and Y at 0, N is 5 and the result is 1 - A, 2 - X, 3 - B, 4 - Y; slot 5 stays
        ' empty.
        Dim _colList1, _colList2 As New List(Of Column)
        _colList1.AddRange(_colListCbo)

        Dim dList = (From itm In DiffDefinitions Where itm.Active Order By itm.Position).ToList
        Dim index1 As Integer = 0, index2 As Integer = 0
        For i As Integer = 1 To _colList1.Count + dList.Count + 1
            Dim d = (From itm In dList Where itm.Position = i).ToList
            Dim m = (From itm In dList Where itm.Position = 0).ToList
            If d.Count > 0 AndAlso d(0).Position = i Then
                _colList2.Add(New Column(i, i.ToString & " - " & d(0).Caption))
            ElseIf index1 < _colList1.Count Then
                _colList2.Add(New Column(i, i.ToString & " - " & _colList1(index1).CboDisplayMember)) : index1 += 1
            ElseIf index2 < m.Count Then
                _colList2.Add(New Column(i, i.ToString & " - " & m(index2).Caption)) : index2 += 1
            Else
                ' When a slot is left empty while some active definition has a higher Position,
                ' the user is told that position is out of range.
                Dim gt = (From itm In dList Where itm.Position > i).ToList
                If gt.Count > 0 Then _
                    MsgBox(String.Format(ResMngr.Get("ErrorPositionOverflow"), gt(0).Caption, CStr(gt(0).Position), _
                               CStr(_colList1.Count + dList.Count + 1)), _
                           MsgBoxStyle.Critical, gt(0).Caption & ResMngr.Get("ErrorTitlePositionOverflow"))
            End If
        Next

        CboItemsBindingSource.DataSource = _
            New CboItems(New BindingSource(_colList2, Nothing), 0, "    <" & ResMngr.Get("cboDiffNullValue") & ">")

        ' _cboList is replaced only after the combos are bound, so SaveColumnNames and CellEndEdit
        ' then see the new numbering.
        _cboList.Clear()
        _cboList.AddRange(_colList2)
    End Sub

    ''' <summary>
    ''' gestione dell'errore del dgv.
    ''' </summary>
    Private Sub dgvDiff_DataError(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
        Handles dgvDiff.DataError
        ' Mono's combo cell can't turn its shown text back into the value: the value chosen in
        ' the editing combo is taken instead, and the edit ends as after a commit.
        Dim combo = TryCast(dgvDiff.EditingControl, ComboBox)
        ' Only errors raised during a commit use the combo's chosen value.
        If combo IsNot Nothing AndAlso combo.SelectedValue IsNot Nothing AndAlso (e.Context And DataGridViewDataErrorContexts.Commit) <> 0 Then
            dgvDiff.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = combo.SelectedValue
            ' Dropping the edit keeps the value just written, and calling CellEndEdit by hand
            ' still refreshes the combos and ticks the row.
            dgvDiff.CancelEdit()
            dgvDiff_CellEndEdit(dgvDiff, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
            Exit Sub
        End If
        ' Any other data error clears the cell instead of showing an error.
        dgvDiff.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
    End Sub

    ''' <summary>
    ''' Mono's combo cell shows its value: the text of the list entry with that value is shown,
    ''' as the "n - name" handling of CellBeginEdit expects.
    ''' </summary>
    Private Sub dgvDiff_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles dgvDiff.CellFormatting
        ' Only combo columns are handled, and only when the value is not already text. Their
        ' DataSource must be a BindingSource for the cast below.
        Dim column = TryCast(dgvDiff.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
        If column Is Nothing OrElse TypeOf e.Value Is String Then Exit Sub
        ' Object.Equals compares boxed values by type as well, so an Integer 3 matches an item
        ' whose value is an Integer 3, but not one holding a Long 3.
        Dim item = DirectCast(column.DataSource, BindingSource).List.OfType(Of CboItem)().FirstOrDefault(Function(itm) Object.Equals(itm.Value, e.Value))
        If item IsNot Nothing Then e.Value = item.Name : e.FormattingApplied = True
    End Sub

    ''' <summary>
    ''' riempimento combo dei tipi.
    ''' </summary>
    Private Sub FillcboDiffTypes()
        Dim cboDiffTypes As New List(Of CboItem)

        ' GetValues returns the enum members ordered by value; only the first two get an entry,
        ' paired with the two display texts in that order.
        Dim dtEntries As DiffTypes() = DirectCast(System.Enum.GetValues(GetType(DiffTypes)), DiffTypes())
        Dim dtName() As String = {DiffValueText, DiffPercText}
        For i As Integer = 0 To dtName.GetUpperBound(0)
            cboDiffTypes.Add(New CboItem(dtEntries(i), dtName(i)))
        Next
        CboItemsBindingSource1.DataSource = cboDiffTypes
    End Sub

End Class
