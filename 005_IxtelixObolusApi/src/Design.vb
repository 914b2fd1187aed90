' Represents one design row as a data-bound entity that owns views and a tree of design nodes. The
' node tree has a horizontal branch (columns, root id "hor") and a vertical branch (rows, root id
' "ver"). Related collections are created on first access and cached in the base class's relation
' store under string keys; the Rows and Columns caches are dropped after a save so they are
' rebuilt from current data. CreateNode, SecureCreateNode and CheckId add nodes with unique ids,
' CreateBaseTree uses them to seed a default tree and a "Default" view, and Copy clones a design
' through the same collections. Equality, hashing and ordering all go by Name, ignoring case.
Imports Ixtelix.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Exposed to COM through IDesign as its default interface under the ProgId "Obolus.Design".
''' EntityClassMetadata maps the class to its table and data table, uses the OverwriteChanges
''' conflict option and turns off server-side filtering.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), _
 System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), _
 System.Runtime.InteropServices.ComDefaultInterface(GetType(IDesign)), _
 System.Runtime.InteropServices.ProgId("Obolus.Design"), _
 System.Runtime.InteropServices.Guid("B72AC653-03BA-4FF8-852C-F8A616E038CA"), _   'GUID muss geändert werden, wenn Namescpace, Klassenname oder Properties geändert werden
 DisplayName("Design(Gruppe)"), _
 ComponentModel.Description("Tabelle: kos_grt"), _
 GridEditableAttribute(False), _
 EntityClassMetadata(TableName:="kos_grt", DataTableName:="Designs", ConflictOption:=System.Data.ConflictOption.OverwriteChanges, FilteringOnServer:=False)> _
Public Class Design
	Inherits DataRowObject(Of Application)
	Implements IDesign
	Implements IComparable(Of Design)

#Region " Public Relations"

	''' <summary>
	''' Built on first access and cached under "Babs"; later calls return that same instance for as
	''' long as the relation store keeps it.
	''' </summary>
	<DisplayName("BAB/Budget-Vorlagen"), browsable(false)> _
	Public ReadOnly Property Babs() As Babs
		Get
			If Me.GetRelObject(Of Babs)("Babs") Is Nothing Then
				Me.SetRelObject("Babs", New Babs(Me.Manager, Me))
			End If
			Return Me.GetRelObject(Of Babs)("Babs")
		End Get
	End Property

	<DisplayName("Budgetdaten(Gruppe)"), browsable(false)> _
	Public ReadOnly Property BudgetData() As BudgetData
		Get
			If Me.GetRelObject(Of BudgetData)("BudgetData") Is Nothing Then
				Me.SetRelObject("BudgetData", New BudgetData(Me.Manager, Me))
			End If
			Return Me.GetRelObject(Of BudgetData)("BudgetData")
		End Get
	End Property

	''' <summary>
	''' Cached under "DesignViews", a different key from the one Views uses, so reading both
	''' properties yields two separate collections over the same design.
	''' </summary>
	<DisplayName("Ansicht BAB"), browsable(false)> _
	Public ReadOnly Property DesignViews() As DesignViews
		Get
			If Me.GetRelObject(Of DesignViews)("DesignViews") Is Nothing Then
				Me.SetRelObject("DesignViews", New DesignViews(Me.Manager, Me))
			End If
			Return Me.GetRelObject(Of DesignViews)("DesignViews")
		End Get
	End Property

	''' <summary>
	''' Cached under "DesignNodes" with no filter, unlike Nodes, which is limited to ParentId '0'
	''' and cached under its own key.
	''' </summary>
	<DisplayName("Design"), browsable(false)> _
	Public ReadOnly Property DesignNodes() As DesignNodes
		Get
			If Me.GetRelObject(Of DesignNodes)("DesignNodes") Is Nothing Then
				Me.SetRelObject("DesignNodes", New DesignNodes(Me.Manager, Me))
			End If
			Return Me.GetRelObject(Of DesignNodes)("DesignNodes")
		End Get
	End Property

#End Region

#Region " Public Properties"

	<DisplayName("Key"), _
	ComponentModel.Description("Feld: kgrt_key. 1_16_1_4"), _
	Display(AutoGenerateField:=True, AutoGenerateFilter:=True), _
	EntityMemberMetadata(FieldName:="kgrt_key", Usage:=Usage.Standard, MaxLength:=50), _
	Editable(True), _
	Browsable(True)> _
	Public ReadOnly Property Key() As String Implements IDesign.Key
		Get
			' Has no setter, so the key cannot be changed through this class; it reads as "" when
			' the row holds no value.
			Return Me.GetRowValue(Of String)("Key", "")
		End Get
	End Property

	<DisplayName("Designer-Nr"), _
	ComponentModel.Description("Feld: kgrt_num. 4"), _
	Display(AutoGenerateField:=True, AutoGenerateFilter:=True), _
	EntityMemberMetadata(FieldName:="kgrt_num", Usage:=Usage.Standard, IsPrimaryKey:=True, IsUnique:=True), _
	Editable(True), _
	Browsable(True)> _
	Public ReadOnly Property Id() As Integer Implements IDesign.Id
		Get
			' Primary key of the row; reads as 0 when unset and has no setter here.
			Return Me.GetRowValue(Of Integer)("Id", 0)
		End Get
	End Property

	<DisplayName("Bezeichnung"), _
	ComponentModel.Description("Feld: kgrt_bez. Original ..."), _
	Display(AutoGenerateField:=True, AutoGenerateFilter:=True), _
	EntityMemberMetadata(FieldName:="kgrt_bez", Usage:=Usage.Standard, MaxLength:=250), _
	Editable(True), _
	Browsable(True)> _
	Public Property Name() As String Implements IDesign.Name
		Get
			Return Me.GetRowValue(Of String)("Name", "")
		End Get
		Set(ByVal value As String)
			Me.SetRowValue(Of String)("Name", value)
		End Set
	End Property

	<DisplayName("VTS-Tabellen-Typ"), _
	ComponentModel.Description("Feld: kgrt_typ. 1=BAB,  2=Budget, 3=Gemeinsam BAB/Budget"), _
	Display(AutoGenerateField:=True, AutoGenerateFilter:=True), _
	EntityMemberMetadata(FieldName:="kgrt_typ", Usage:=Usage.Standard), _
	Editable(True), _
	Browsable(True)> _
	Public Property Type() As DesignType Implements IDesign.Type
		Get
			' Reads as DesignType.None when unset; Copy refuses None as a target type.
			Return Me.GetRowValue(Of DesignType)("Type", DesignType.None)
		End Get
		Set(ByVal value As DesignType)
			Me.SetRowValue(Of DesignType)("Type", value)
		End Set
	End Property

	<DisplayName("Quellenreferenz"), _
	ComponentModel.Description("Feld: kgrt_source. fibukey / 0 = OBOLUS"), _
	Display(AutoGenerateField:=True, AutoGenerateFilter:=True), _
	EntityMemberMetadata(FieldName:="kgrt_source", Usage:=Usage.Standard, MaxLength:=10), _
	Editable(True), _
	Browsable(True)> _
	Public Property Source() As String Implements IDesign.Source
		Get
			' Defaults to "0" when the row holds no value; Copy clears it to "" on the new design.
			Return Me.GetRowValue(Of String)("Source", "0")
		End Get
		Set(ByVal value As String)
			Me.SetRowValue(Of String)("Source", value)
		End Set
	End Property

	<DisplayName("Flag ob Gruppen e oder a definiert werden"), _
	ComponentModel.Description("Feld: kgrt_ea. 1=Ja  0=Nein"), _
	Display(AutoGenerateField:=True, AutoGenerateFilter:=True), _
	EntityMemberMetadata(FieldName:="kgrt_ea", Usage:=Usage.Standard), _
	Editable(True), _
	Browsable(True)> _
	Public Property CreateEAGroupDef() As Boolean Implements IDesign.CreateEAGroupDef
		Get
			' Stored as an integer and converted with ConvertBoolean in both directions; an unset
			' column is read as 1.
			Return Application.ConvertBoolean(Me.GetRowValue(Of Integer)("CreateEAGroupDef", 1))
		End Get
		Set(ByVal value As Boolean)
			Me.SetRowValue(Of Integer)("CreateEAGroupDef", Application.ConvertBoolean(value))
		End Set
	End Property

	<Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbNewLine & _
	  "Please use the ""Manager"" property from now on!", False), Browsable(False), [ReadOnly](True)> _
	Public ReadOnly Property Application() As Application Implements IDesign.Application
		Get
			' Returns the same object as Manager.
			Return Me.Manager
		End Get
	End Property

	<Browsable(True), [ReadOnly](True)> _
	Public ReadOnly Property Myself() As Design
		Get
			' Returns the instance itself; being browsable, it lets property-based binding reach
			' the whole object.
			Return Me
		End Get
	End Property

#End Region

#Region " Constructors"

	''' <summary>
	''' Sets nothing itself; in this file new designs are obtained through Designs.AddNew.
	''' </summary>
	Public Sub New()
	End Sub

#End Region

#Region " New"

	Public ReadOnly Property Views() As DesignViews Implements IDesign.Views
		Get
			' Cached under "Views"; CreateBaseTree and Copy add their views to this collection.
			If Me.GetRelObject(Of DesignViews)("Views") Is Nothing Then
				Me.SetRelObject("Views", New DesignViews(Me.Manager, Me))
			End If
			Return Me.GetRelObject(Of DesignViews)("Views")
		End Get
	End Property

	Public ReadOnly Property Nodes() As DesignNodes Implements IDesign.Nodes
		Get
			If Me.GetRelObject(Of DesignNodes)("Nodes") Is Nothing Then
				' The filter ParentId = '0' keeps only top-level nodes; CreateBaseTree adds its
				' "hor" and "ver" roots through this collection.
				Me.SetRelObject("Nodes", New DesignNodes(Me.Manager, Me, "ParentId = '0'"))
			End If
			Return Me.GetRelObject(Of DesignNodes)("Nodes")
		End Get
	End Property

	Public ReadOnly Property NodesFromView(ByVal view As DesignView) As DesignNodes Implements IDesign.NodesFromView
		Get
			If view Is Nothing Then
				Throw New ArgumentNullException(NameOf(view))
			End If

			' One cache entry per view, e.g. view id 7 gives the key "NodesFromView_7". The final
			' False argument is what separates this collection from NodesFromViewHidden, which
			' passes True.
			Dim cacheKey As String = "NodesFromView_" & view.Id
			If Me.GetRelObject(Of DesignNodes)(cacheKey) Is Nothing Then
				Me.SetRelObject(cacheKey, New DesignNodes(Me.Manager, Me, "ParentId = '0'", view, False))
			End If
			Return Me.GetRelObject(Of DesignNodes)(cacheKey)
		End Get
	End Property

	Private ReadOnly Property NodesFromViewHidden(ByVal view As DesignView) As DesignNodes
		Get
			If view Is Nothing Then
				Throw New ArgumentNullException(NameOf(view))
			End If

			' Separate key prefix, so the True and False collections for the same view never
			' overwrite each other; GetNodesByView reads this one and then filters it by Visible.
			Dim cacheKey As String = "NodesFromViewHidden_" & view.Id
			If Me.GetRelObject(Of DesignNodes)(cacheKey) Is Nothing Then
				Me.SetRelObject(cacheKey, New DesignNodes(Me.Manager, Me, "ParentId = '0'", view, True))
			End If
			Return Me.GetRelObject(Of DesignNodes)(cacheKey)
		End Get
	End Property

#Region "Rows/Columns"

	Public Shadows ReadOnly Property Rows() As DesignNodes Implements IDesign.Rows
		Get
			If Me.GetRelObject(Of DesignNodes)("Rows") Is Nothing Then
				' Matches every vertical node at any depth, because the filter is not on ParentId,
				' and leaves out the root "ver". The cache stays until ResetRowsColums removes it.
				Me.SetRelObject("Rows", New DesignNodes(Me.Manager, Me, "Orientation = 'v' AND Id <> 'ver'"))
			End If
			Return Me.GetRelObject(Of DesignNodes)("Rows")
		End Get
	End Property

	Public Shadows ReadOnly Property Columns() As DesignNodes Implements IDesign.Columns
		Get
			If Me.GetRelObject(Of DesignNodes)("Columns") Is Nothing Then
				' Same as Rows, but for horizontal nodes, leaving out the root "hor".
				Me.SetRelObject("Columns", New DesignNodes(Me.Manager, Me, "Orientation = 'h' AND Id <> 'hor'"))
			End If
			Return Me.GetRelObject(Of DesignNodes)("Columns")
		End Get
	End Property

#End Region

	''' <summary>
	''' Searches the top-level nodes, then Rows, then Columns, and refreshes each collection before
	''' its lookup so recently added nodes are seen. The first hit wins, so an id present in both
	''' Rows and Columns returns the row; if no collection holds it, Nothing is returned.
	''' </summary>
	Public Function FindNodeById(ByVal id As String) As DesignNode Implements IDesign.FindNodeById
		Dim node As DesignNode
		Nodes.Refresh()
		node = Nodes.ItemById(id)
		If Not node Is Nothing Then
			Return node
		Else
			Rows.Refresh()
			node = Rows.ItemById(id)
			If Not node Is Nothing Then
				Return node
			Else
				Columns.Refresh()
				node = Columns.ItemById(id)
				If Not node Is Nothing Then
					Return node
				Else
					Return Nothing
				End If
			End If
		End If
	End Function

	''' <summary>
	''' Checks top-level nodes first, then only Rows for Vertical or only Columns for Horizontal.
	''' Any other orientation value skips the second step and yields Nothing.
	''' </summary>
	Public Function FindNodeById(ByVal id As String, ByVal orientation As Orientation) As DesignNode
		Dim node As DesignNode
		Nodes.Refresh()
		node = Nodes.FindByIdAndOrientation(id, orientation)
		If Not node Is Nothing Then
			Return node
		Else
			Select Case orientation
				Case Orientation.Vertical
					Rows.Refresh()
					node = Rows.FindByIdAndOrientation(id, orientation)
					If Not node Is Nothing Then
						Return node
					End If
				Case Orientation.Horizontal
					Columns.Refresh()
					node = Columns.FindByIdAndOrientation(id, orientation)
					If Not node Is Nothing Then
						Return node
					End If
			End Select
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Same search order as the orientation overload of FindNodeById, but with a partial id match
	''' through FindByIdPartAndOrientation.
	''' </summary>
	Public Function FindNodeByIdPart(ByVal id As String, ByVal orientation As Orientation) As DesignNode
		Dim node As DesignNode
		Nodes.Refresh()
		node = Nodes.FindByIdPartAndOrientation(id, orientation)
		If Not node Is Nothing Then
			Return node
		Else
			Select Case orientation
				Case Orientation.Vertical
					Rows.Refresh()
					node = Rows.FindByIdPartAndOrientation(id, orientation)
					If Not node Is Nothing Then
						Return node
					End If
				Case Orientation.Horizontal
					Columns.Refresh()
					node = Columns.FindByIdPartAndOrientation(id, orientation)
					If Not node Is Nothing Then
						Return node
					End If
			End Select
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Example: Name "Plan A" with Type BudgetDesign gives "Plan A (BudgetDesign)". A blank name
	''' gives " (BudgetDesign)" with a leading space.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim sResult As String = ""
		If Not String.IsNullOrWhiteSpace(Me.Name) Then
			sResult = Me.Name & " (" & Me.Type.ToString() & ")"
		Else
			sResult = " (" & Me.Type.ToString() & ")"
		End If
		Return sResult
	End Function

	Public Shared Function CreateNode(ByVal design As Design, ByVal id As String, ByVal name As String, ByVal parentNode As DesignNode, ByVal Type As DesignNodeTypes, ByVal subType As DesignNodeSubTypes) As DesignNode
		' Creates a node with no source references.
		Return CreateNode(design, id, name, parentNode, Type, subType, Nothing, Nothing)
	End Function

	''' <summary>
	''' Marks the parent as having child groups or accounts, reuses an existing child with the same
	''' id and the parent's orientation, and otherwise adds a new child. The node is then filled,
	''' committed with EndEdit and saved. The orientation comes from parentNode, not from the design
	''' argument.
	''' </summary>
	Public Shared Function CreateNode(ByVal design As Design, ByVal id As String, ByVal name As String, ByVal parentNode As DesignNode, ByVal Type As DesignNodeTypes, ByVal subType As DesignNodeSubTypes, ByVal sourceId As String, ByVal sourceParentId As String) As DesignNode
		Dim newNode As DesignNode

		If design Is Nothing Then
			Throw New ArgumentNullException(NameOf(design))
		End If

		If parentNode Is Nothing Then
			Throw New ArgumentNullException(NameOf(parentNode))
		End If

		' The parent flags are set even when an existing node is reused below.
		If Type = DesignNodeTypes.Group Then
			parentNode.HasChildGroup = True
		End If
		If Type = DesignNodeTypes.Account Then
			parentNode.HasChildAccount = True
		End If

		Try
			' When a child with this id already exists, its name, type, subtype and source
			' references are overwritten rather than a duplicate being added.
			newNode = parentNode.Nodes.ItemByIdAndOrientation(id, parentNode.Orientation)
			If newNode Is Nothing Then
				' Only a newly added node has its id passed through CheckId; a reused node keeps
				' the requested id.
				newNode = parentNode.Nodes.AddNew
				'Id prüfen und ggf. anpassen
				id = CheckId(parentNode.Design, id, parentNode.Orientation, Type, subType)
			End If
			With newNode
				.ParentNode = parentNode
				.Id = id
				.Name = name
				.Type = Type
				.SubType = subType
				.SourceId = sourceId
				.SourceParentId = sourceParentId

				' Group nodes start expanded.
				If .Type = DesignNodeTypes.Group Then
					.Expand = True
				End If

				.EndEdit()
			End With

			' An account node takes its category from the linked Account object; when Object is
			' not an Account, EarningsOrCosts is left as it was.
			If newNode.Type = DesignNodeTypes.Account Then
				Dim objAccount As Account = TryCast(newNode.Object, Account)
				If Not objAccount Is Nothing Then
					newNode.EarningsOrCosts = objAccount.Category
				End If
			End If

			newNode.Save(False)

		Catch ex As Exception
			Throw
		End Try

		Return newNode

	End Function

	''' <summary>
	''' Returns Nothing for DesignNodeTypes.None without creating anything. An account under a
	''' parent that already has child groups is placed under the node returned by GetCollectorNode
	''' instead of the parent. For a group whose parent already has accounts, GetCollectorNode is
	''' called first and the group is still added to the parent itself. All other types go straight
	''' to CreateNode.
	''' </summary>
	Public Shared Function SecureCreateNode(ByVal design As Design, ByVal id As String, ByVal name As String, ByVal parentNode As DesignNode, ByVal Type As DesignNodeTypes, ByVal subType As DesignNodeSubTypes, ByVal sourceId As String, ByVal sourceParentId As String) As DesignNode
		Dim newNode As DesignNode

		If design Is Nothing Then
			Throw New ArgumentNullException(NameOf(design))
		End If

		If parentNode Is Nothing Then
			Throw New ArgumentNullException(NameOf(parentNode))
		End If

		If Type = DesignNodeTypes.None Then
			Return Nothing
		End If

		If Type = DesignNodeTypes.Group Then
			If parentNode.HasChildAccount = False Then
				newNode = CreateNode(design, id, name, parentNode, Type, subType, sourceId, sourceParentId)
			Else
				parentNode.GetCollectorNode()
				newNode = CreateNode(design, id, name, parentNode, Type, subType, sourceId, sourceParentId)
			End If
		ElseIf Type = DesignNodeTypes.Account Then
			If parentNode.HasChildGroup = False Then
				newNode = CreateNode(design, id, name, parentNode, Type, subType, sourceId, sourceParentId)
			Else
				newNode = CreateNode(design, id, name, parentNode.GetCollectorNode(), Type, subType, sourceId, sourceParentId)
			End If
		Else
			newNode = CreateNode(design, id, name, parentNode, Type, subType, sourceId, sourceParentId)
		End If

		Return newNode
	End Function

	''' <summary>
	''' Ids longer than 20 characters are replaced by the subtype prefix from ConvertSubType plus a
	''' running number. Shorter ids keep their text and get "-1", "-2" and so on appended until
	''' FindNodeById no longer finds them. Example: if "kst" and "kst-1" exist, the result is
	''' "kst-2".
	''' </summary>
	Private Shared Function CheckId(ByVal design As Design, ByVal id As String, ByVal orientation As Orientation, ByVal nodeType As DesignNodeTypes, ByVal nodeSubType As DesignNodeSubTypes) As String
		Dim newNode As DesignNode
		Dim newId As String = id
		Dim counter As Integer = 0

		If id.Length > 20 Then
			'neue Id erstellen
			Dim idPart As String = DesignNode.ConvertSubType(nodeSubType)
			Dim count As Integer
			' The running number counts existing nodes of the same type and subtype on the new
			' node's side only. Example: with prefix X and two matching rows, the new id is "X3".
			If orientation = Orientation.Vertical Then
				design.Rows.Refresh()
				If design.Rows.Count > 0 Then
					count = design.Rows.Where(Function(r) r.Type = nodeType And r.SubType = nodeSubType).Count
				Else
					count = 0
				End If
			Else
				design.Columns.Refresh()
				If design.Columns.Count > 0 Then
					count = design.Columns.Where(Function(r) r.Type = nodeType And r.SubType = nodeSubType).Count
				Else
					count = 0
				End If
			End If
			' Adding 1 makes the first generated id end in 1, not 0.
			count = count + 1
			newId = idPart & count.ToString()
		Else
			' FindNodeById searches all three collections, so the suffix makes the id unique
			' across rows and columns alike.
			newNode = design.FindNodeById(newId)
			While Not newNode Is Nothing
				counter += 1
				newId = id & "-" & counter.ToString(Globalization.CultureInfo.CurrentCulture)
				newNode = design.FindNodeById(newId)
			End While
		End If

		Return newId
	End Function

	Friend Sub CreateBaseTree()
		' Builds the base tree with no allocation rows.
		CreateBaseTree(0)
	End Sub

	''' <summary>
	''' Seeds a design with a horizontal column tree, a vertical row tree and a "Default" view.
	''' Existing roots are reused and CreateNode reuses existing children by id, so a second run
	''' updates nodes instead of duplicating them.
	''' </summary>
	Friend Sub CreateBaseTree(ByVal allocationsCount As Integer)
		' The label file-name suffix is cleared while labels are read here and restored in
		' Finally, even when an exception is thrown.
		Dim currentFilenameSuffix As String = Ixtelix.TextTranslation.GetLabelsMessages.FileNameSuffix
		Ixtelix.TextTranslation.GetLabelsMessages.FileNameSuffix = ""
		Try
			'horizontale Aufteilung
			Dim hor As DesignNode
			Dim name As String
			Dim kar As DesignNode
			Dim bez As DesignNode
			' The root is added directly to Nodes because CreateNode throws when it has no parent
			' node.
			hor = Me.Nodes.ItemById("hor")
			If hor Is Nothing Then
				hor = Me.Nodes.AddNew
				With hor
					.Id = "hor"
					.Name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(265, 6, "Horizontal")
					.Type = DesignNodeTypes.Group
					.SubType = DesignNodeSubTypes.Group
					.Orientation = Orientation.Horizontal
					.EndEdit()
				End With
			End If
			'Kar

			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(53, 1, "Kar")
			' The "k" and "b" special columns are created for every design type.
			kar = CreateNode(Me, "k", name, hor, DesignNodeTypes.Special, DesignNodeSubTypes.Group)
			'Bezeichnung
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(53, 2, "Bezeichnung")
			bez = CreateNode(Me, "b", name, hor, DesignNodeTypes.Special, DesignNodeSubTypes.Group)

			Dim fibu As Total = Nothing
			Dim ubu As DesignNode
			Dim abg As DesignNode
			Dim cost As Total = Nothing
			' BabDesign and BabBudgetDesign take this branch. The "tot1" total is defined as "ub"
			' plus, "abg" minus and "tot2" plus.
			If Me.Type = DesignType.BabDesign Or Me.Type = DesignType.BabBudgetDesign Then
				'Fibu
				name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(406, 11, "Fibu")
				' The Object of a total node is used as a Total, so its ShowIn and Definitions can
				' be set.
				fibu = Me.CreateNode(Me, "tot1", name, hor, DesignNodeTypes.Total, DesignNodeSubTypes.Total).Object
				If Me.Type = DesignType.BabBudgetDesign Then
					' In a combined design, this total is shown only in Ist.
					fibu.ShowIn = ShowIn.Ist
				End If
				'Raw - und Abgrenzungsknoten
				With fibu.Definitions
					'Ist
					name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(53, 7, "Nicht verteilte Buchungen")
					ubu = CreateNode(Me, "ub", name, hor, DesignNodeTypes.Special, DesignNodeSubTypes.RawBooking)
					.Add(ubu, [Operator].Plus, TotalDefinitionType.TotalNormally)
					'Soll
					name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(265, 12, "Abgrenzung")
					abg = CreateNode(Me, "abg", name, hor, DesignNodeTypes.Special, DesignNodeSubTypes.Group)
					.Add(abg, [Operator].Minus, TotalDefinitionType.TotalNormally)
					name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(10, 5, "Kosten")
					cost = Me.CreateNode(Me, "tot2", name, hor, DesignNodeTypes.Total, DesignNodeSubTypes.Total).Object
					.Add(cost, [Operator].Plus, TotalDefinitionType.TotalNormally)
				End With
				' The definitions are saved before the total that owns them.
				fibu.Definitions.Save(False)
				fibu.Save(False)
			ElseIf Me.Type = DesignType.BudgetDesign Or Me.Type = DesignType.BabBudgetDesign Then
				'Kosten
				name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(10, 5, "Kosten")
				' In this branch, only the "tot2" cost total is created, without the "ub" and
				' "abg" columns.
				cost = Me.CreateNode(Me, "tot2", name, hor, DesignNodeTypes.Total, DesignNodeSubTypes.Total).Object
				If Me.Type = DesignType.BabBudgetDesign Then
					cost.ShowIn = ShowIn.Both
				End If
				cost.Save(False)
			End If
			'Leerspalte
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(265, 15, "Leerspalte")
			' Empty column that takes one blank line.
			With Me.CreateNode(Me, "LS1", name, hor, DesignNodeTypes.Empty, DesignNodeSubTypes.Group)
				.NumberOfBlankLines = 1
			End With
			'Kostenstellen
			Dim kst As DesignNode
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(265, 18, "Kostenstellen")
			' The cost centre and profit centre group columns are added later as parts of the cost
			' total.
			kst = Me.CreateNode(Me, "kst", name, hor, DesignNodeTypes.Group, DesignNodeSubTypes.CostCenter)
			'Kostenträger
			Dim ktr As DesignNode
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(266, 2, "Kostenträger")
			ktr = Me.CreateNode(Me, "ktr", name, hor, DesignNodeTypes.Group, DesignNodeSubTypes.ProfitCenter)

			'Datenverknüpfung 
			If Not cost Is Nothing Then
				With cost.Definitions
					.Add(kst, [Operator].Plus, TotalDefinitionType.TotalNormally)
					.Add(ktr, [Operator].Plus, TotalDefinitionType.TotalNormally)
				End With
				' The definitions are saved first, then the total.
				cost.Definitions.Save(False)
				cost.Save(False)
			End If

			'vertikale Aufteilung
			Dim ver As DesignNode
			' Vertical root, looked up or created the same way as "hor".
			ver = Me.Nodes.ItemById("ver")
			If ver Is Nothing Then
				'neue Zeile anlegen
				ver = Me.Nodes.AddNew
				With ver
					.Id = "ver"
					.Name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(265, 5, "Vertikal")
					.Type = DesignNodeTypes.Group
					.SubType = DesignNodeSubTypes.Group
					.Orientation = Orientation.Vertical
					.EndEdit()
				End With
			End If
			'Leerzeilenblock
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(265, 7, "Leerzeilen")
			' Empty row block that takes four blank lines.
			With Me.CreateNode(Me, "LZ1", name, ver, DesignNodeTypes.Empty, DesignNodeSubTypes.Group)
				.NumberOfBlankLines = 4
			End With
			'Kostenarten
			Dim kar_v As DesignNode
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(265, 8, "Kostenarten")
			kar_v = Me.CreateNode(Me, "kar", name, ver, DesignNodeTypes.Group, DesignNodeSubTypes.CostType)
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(51, 4, "Erfolgsrechnung")
			' The "EER" sub-group under "kar" is marked as earnings right after it is created.
			Me.CreateNode(Me, "EER", name, kar_v, DesignNodeTypes.Group, DesignNodeSubTypes.CostType).EarningsOrCosts = AccountCategory.Earnings
			'Umlagenblock (Kanten und Trialog kriegen mehrere Umlagenzeilen)
			Dim uml As DesignNode
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(266, 3, "Umlagezeilen")
			uml = Me.CreateNode(Me, "uml", name, kar_v, DesignNodeTypes.Group, DesignNodeSubTypes.CostType)
			' Example: allocationsCount 3 adds uml1, uml2 and uml3, named "Umlage 1" to "Umlage
			' 3", under "uml". A value of 0 or less adds none.
			If allocationsCount > 0 Then
				For i As Integer = 0 To allocationsCount - 1
					Me.CreateNode(Me, "uml" & (i + 1).ToString, "Umlage " & (i + 1).ToString, uml, DesignNodeTypes.Distribution, DesignNodeSubTypes.Distribution)
				Next
			End If
			'DB-Rechnung
			Dim dbr As DesignNode
			name = Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(265, 10, "DB-Rechnung")
			dbr = Me.CreateNode(Me, "dbr", name, ver, DesignNodeTypes.Group, DesignNodeSubTypes.CostType)

			' The node tree is saved before the view is added.
			Me.Nodes.Save(False)

			' A "Default" view is created only when none exists yet, so reruns do not add a second
			' one.
			If Me.Views.FindByName("Default") Is Nothing Then
				Dim Ansicht As DesignView = Me.Views.AddNew
				Ansicht.Name = "Default"
				Ansicht.EndEdit()

				'Ansicht speichern
				Me.Views.Save(False)
			End If

		Catch ex As Exception
			Throw

		Finally
			Ixtelix.TextTranslation.GetLabelsMessages.FileNameSuffix = currentFilenameSuffix

		End Try

	End Sub


	''' <summary>
	''' Walks the account rows sorted by ParentId and updates each distinct parent once; every
	''' update then climbs up through that parent's ancestors. At the end, the nodes and the design
	''' are saved.
	''' </summary>
	Friend Sub UpdateGroupEA()
		'horizontale Gruppen finden und für jede Gruppe die Einstellung auf Erträge oder Kosten setzen
		Dim groups As List(Of DesignNode) = Me.Rows.Where(Function(itm) itm.Type = DesignNodeTypes.Account).OrderBy(Function(itm) itm.ParentId).ToList()
		Dim currentParentId As String = ""
		For Each grp As DesignNode In groups
			' Because the list is sorted, each ParentId forms one contiguous run, so a change of
			' value marks a new parent.
			If Not currentParentId = grp.ParentId Then
				currentParentId = grp.ParentId
				UpdateGroupEA(grp.ParentNode)
			End If
		Next

		'speichern
		Me.Nodes.Save(False)
		Me.Save(False)
	End Sub

	''' <summary>
	''' Majority rule over the direct children. Example: 2 cost and 3 earnings children give
	''' Earnings. A tie, including no categorised children, gives Costs. The method then recurses
	''' until ParentNode is Nothing.
	''' </summary>
	Private Sub UpdateGroupEA(ByVal grp As DesignNode)
		If Not grp Is Nothing Then
			Dim costCount As Integer = grp.Nodes.Where(Function(itm) itm.EarningsOrCosts = AccountCategory.Costs).Count()
			Dim earningsCount As Integer = grp.Nodes.Where(Function(itm) itm.EarningsOrCosts = AccountCategory.Earnings).Count()

			If costCount > earningsCount Then
				grp.EarningsOrCosts = AccountCategory.Costs
			ElseIf earningsCount > costCount Then
				grp.EarningsOrCosts = AccountCategory.Earnings
			Else
				grp.EarningsOrCosts = AccountCategory.Costs
			End If
			grp.EndEdit()

			'Parent aktualisieren
			UpdateGroupEA(grp.ParentNode)
		End If
	End Sub

	Protected Overrides Function DeleteReferenceData() As Boolean
		'Views und Nodes löschen
		Dim result As Boolean = False
		' Views are deleted before nodes. The result is True only when both deletions finish
		' without an exception; exceptions are rethrown.
		Try
			If Not Me.Views Is Nothing Then
				Me.Views.DeleteAll()
			End If

			If Not Me.Nodes Is Nothing Then
				Me.Nodes.DeleteAll()
			End If

			result = True

		Catch ex As Exception
			Throw
		End Try
		Return result
	End Function

	Protected Overrides Function SaveReferenceData() As Boolean
		Dim result As Boolean = False
		' Views are saved first; if that save reports False, the method returns at once and the
		' nodes are not saved.
		Try
			'Einstellung speichern
			If Not Me.Views Is Nothing Then
				result = Me.Views.Save(False)
			End If

			If result = False Then
				Return result
			End If

			'Struktur speichern
			If Not Me.Nodes Is Nothing Then
				result = Me.Nodes.Save(False)
			End If

			' The Rows and Columns caches are dropped only after a successful views save, so the
			' next access rebuilds them from the saved data.
			Me.ResetRowsColums()

		Catch ex As Exception
			Throw
		End Try

		Return result
	End Function

	Protected Overrides Function Validating() As Boolean
		' Returns False unconditionally.
		Return False
	End Function

	''' <summary>
	''' Holt alle Nodes, die für eine Ansicht sichtbar sind
	''' </summary>
	''' <param name="view"></param>
	''' <returns></returns>
	''' <remarks>Vergleichbar mit GetVisibleEntries bei Komponenten</remarks>
	Friend Function GetNodesByView(ByVal view As DesignView) As DesignNodes
		If view Is Nothing Then
			Throw New ArgumentException("Objekt muss instanziert sein!", NameOf(view))
		Else
			' Reads the hidden-variant collection for this view, keeps the nodes whose Visible is
			' set, and wraps them in a new uncached DesignNodes on every call.
			Dim sourceNodes = Me.NodesFromViewHidden(view)
			Dim filteredEntries = sourceNodes.Where(Function(nod) nod.Visible).Select(Function(nod2) nod2)
			Return New DesignNodes(Me.Manager, Me, filteredEntries, view, True)
		End If
	End Function

	Friend Sub ResetRowsColums()
		' Drops the cached filtered collections; the next call to Rows or Columns creates them
		' again.
		Me.RemoveRelObject("Rows", True)
		Me.RemoveRelObject("Columns", True)
	End Sub


#End Region


#Region " Operations"

	''' <summary>
	''' Kopiert die Designvorlage
	''' </summary>
	''' <param name="newName"></param>
	''' <param name="designType"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function Copy(ByVal newName As String, ByVal designType As DesignType) As Design Implements IDesign.Copy
		' The name must not be blank and must not already be used by a design of the same manager.
		If String.IsNullOrWhiteSpace(newName) Then
			Throw New ArgumentException("Es muss ein Name angegeben werden!", NameOf(newName))
		End If

		'prüfen, ob name schon existiert
		If Me.Manager.Designs.FindByName(newName) IsNot Nothing Then
			Throw New ArgumentException("Ein Design mit dem Namen """ & newName & """ ist breits vorhanden!", NameOf(newName))
		End If

		' DesignType.None is refused because SkipNode filters nodes by the target type.
		If designType = DesignType.None Then
			Throw New ArgumentException("Sie müssen einen Designtyp angeben!", NameOf(designType))
		End If

		'neues Design anlegen und Eigenschaften kopieren
		Dim newDesign As Design = Me.Manager.Designs.AddNew()
		newDesign.ApplyPropertiesFromDesign(Me)
		'Namen und Type korrigieren
		newDesign.Name = newName
		newDesign.Type = designType
		newDesign.Source = ""
		newDesign.EndEdit()

		'Views kopieren 
		For Each view As DesignView In Me.Views
			' Each view is copied and added to the new design's Views collection.
			newDesign.Views.Add(view.Copy())
		Next

		'Nodes kopieren 
		For Each node As DesignNode In Me.Nodes
			' SkipNode decides, per target design type, which top-level nodes are left out.
			If DesignNode.SkipNode(node, designType) Then
				Continue For
			End If

			' A hit means an earlier step, such as CopyTreeFromNode, already created this node; in
			' that case only its properties are refreshed.
			Dim newNode As DesignNode = newDesign.FindNodeById(node.Id)
			Dim newNodeTotal As Total
			If newNode Is Nothing Then
				'neue Node hinzufügen
				newDesign.Nodes.Add(node.Copy())

				'mit endedit wird die Node nicht mit persistiert
				newNode = newDesign.Nodes.ItemById(node.Id)

				' Order and Position are set explicitly after the copy has been added.
				newNode.Order = node.Order
				newNode.Position = node.Position

				'Achtung: der Code mit "Total" muss vor dem Accounts-Block ausgeführt werden, da
				'die Tabelle kos_gtko zur kos_grt gehört, aber chronologisch VOR den accounts bearbeitet wird
				Select Case node.Type
					' For totals, the properties are taken over first, then the definitions are
					' copied with the same SkipNode filter applied to their nodes, and then the
					' formula is copied.
					Case DesignNodeTypes.Total, DesignNodeTypes.TotalPercent
						'Daten der Gruppe kopieren
						Dim sourceTotal As Total = CType(node.Object, Total)
						newNodeTotal = CType(newNode.Object, Total)
						'Eigenschaften setzen (Logik ist im Total-Objekt definiert)
						newNodeTotal.ApplyPropertiesFromNode(sourceTotal)

						'Definitionen kopieren 
						For Each totDefinition As TotalDefinition In sourceTotal.Definitions
							If DesignNode.SkipNode(totDefinition.DesignNode, designType) Then
								Continue For
							End If
							newNodeTotal.Definitions.Add(totDefinition.Copy)
						Next

						'Formel kopieren 
						newNodeTotal.Formula.Formula = sourceTotal.Formula.Formula
						newNodeTotal.Formula.IsCharacteristicValue = sourceTotal.Formula.IsCharacteristicValue
						' Commits the copied formula text and its characteristic-value flag.
						newNodeTotal.Formula.EndEdit()
				End Select
			Else
				'Node ist bereits vorhanden (selbes Design, View kopieren)
				'Daten mit Logik aktualisieren
				newNode.ApplyPropertiesFromNode(node)
			End If

			'Baum kopieren
			newNode.CopyTreeFromNode(node)
		Next

		'Design speichern (somit sind auch die Views und Nodes gespeichert)
		Me.Manager.Designs.Save(False)

		'neues Design zurückgeben
		Return newDesign
	End Function


	''' <summary>
	''' Copies, by reflection through TypeDescriptor, every writable property of Design except Name;
	''' read-only ones such as Key, Id and the relation collections are skipped. Among the
	''' properties declared here, this covers Type, Source and CreateEAGroupDef. Because Equals
	''' compares names, a source whose name matches this one, ignoring case, is refused.
	''' </summary>
	Private Sub ApplyPropertiesFromDesign(ByVal sourceDesign As Design)
		If sourceDesign Is Nothing Then
			Throw New ArgumentNullException(NameOf(sourceDesign))
		End If

		If (Me.Equals(sourceDesign)) Then
			Throw New ArgumentException("Das Quellnode und das Zielnode müssen unterschiedlich sein.", NameOf(sourceDesign))
		End If

		Dim propCol As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(Design))
		For Each prop As PropertyDescriptor In propCol
			If prop.IsReadOnly Then
				'do nothing
			ElseIf String.Equals(prop.Name, "Name", StringComparison.OrdinalIgnoreCase) Then
				'do nothing (name in neuen Namen ändern und schauen, dass es nicht bereits vorhanden ist!!
			Else
				prop.SetValue(Me, prop.GetValue(sourceDesign))
			End If
		Next

		Me.EndEdit()
	End Sub

#End Region

#Region " IComparable"

	''' <summary>
	''' Two designs are equal when they have the same runtime type and the same Name ignoring case,
	''' so "Plan" and "PLAN" compare equal even as different rows.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType()) Then
			Return False
		Else
			Dim other As Design = CType(obj, Design)
			Return String.Equals(Me.Name, other.Name, StringComparison.OrdinalIgnoreCase)
		End If
	End Function

	''' <summary>
	''' Returns False whenever either argument is Nothing, including when both are; otherwise it
	''' applies the same name rule as the instance Equals.
	''' </summary>
	Public Overloads Shared Function Equals(ByVal a As Object, ByVal b As Object) As Boolean
		If (a Is Nothing) Then
			If (b Is Nothing) Then
				Return False
			Else
				Return False
			End If
		ElseIf (b Is Nothing) Then
			Return False
		ElseIf Not a.GetType().Equals(b.GetType()) Then
			Return False
		Else
			Dim objA As Design = CType(a, Design)
			Dim objB As Design = CType(b, Design)
			Return String.Equals(objA.Name, objB.Name, StringComparison.OrdinalIgnoreCase)
		End If
	End Function

	''' <summary>
	''' The hash is taken from the invariant upper-case name, so names that differ only in letter
	''' case hash the same, in line with Equals.
	''' </summary>
	Public Overrides Function GetHashCode() As Integer
		Return Me.Name.ToUpperInvariant.GetHashCode()
	End Function

	''' <summary>
	''' Nothing sorts before any design. Otherwise, names are compared with the current culture,
	''' ignoring case.
	''' </summary>
	Public Overloads Shared Function Compare(a As Design, b As Design) As Integer
		If (a Is Nothing) Then
			If (b Is Nothing) Then
				Return 0
			Else
				Return -1
			End If
		ElseIf (b Is Nothing) Then
			Return 1
		Else
			Return String.Compare(a.Name, b.Name, StringComparison.CurrentCultureIgnoreCase)
		End If
	End Function


	''' <summary>
	''' Two Nothing operands are equal; otherwise the result comes from the name-based instance
	''' Equals.
	''' </summary>
	Public Shared Operator =(objA As Design, objB As Design) As Boolean
		If (objA Is Nothing) Then
			Return objB Is Nothing
		Else
			Return objA.Equals(objB)
		End If
	End Operator

	''' <summary>
	''' The negation of the = operator, with the same handling of Nothing.
	''' </summary>
	Public Shared Operator <>(objA As Design, objB As Design) As Boolean
		If (objA Is Nothing) Then
			Return objB IsNot Nothing
		Else
			Return Not objA.Equals(objB)
		End If
	End Operator

	Public Overloads Function CompareTo(ByVal other As Design) As Integer Implements IComparable(Of Design).CompareTo
		' Sorting follows Compare, so a list of designs orders by name in the current culture.
		Return Design.Compare(Me, other)
	End Function

#End Region

End Class
