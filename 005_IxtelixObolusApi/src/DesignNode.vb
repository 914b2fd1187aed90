' Wraps one row of the kos_grp table as a node in a design tree, such as a group, account, total,
' distribution or performance-data line. Each stored column is read and written through
' GetRowValue/SetRowValue, and the Convert functions translate stored codes into enums. Parent and
' children resolve lazily: ParentNode looks up ParentId among the design's columns or rows
' according to Orientation, and Nodes builds a DesignNodes list filtered on ParentId, cached per
' view once SetView has chosen one. Visibility per view lives in ViewsString as one '1' or '0'
' character per view Id, which GetViews unpacks into a BitArray and SetViews writes back. Copy,
' ApplyPropertiesFromNode and CopyTreeFromNode carry a node tree into another design, leaving out
' what SkipNode rejects; Equals and GetHashCode use Id and Name ignoring case, while sorting
' compares Name only.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal.Generated
Imports Ixtelix.Core
Imports System.Text

''' <summary>
''' COM clients reach the class only through IDesignNode, because ClassInterfaceType.None generates
''' no class interface. The entity metadata binds it to table kos_grp, filters on the server, sorts
''' by Order and uses ConflictOption.OverwriteChanges when rows are written.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterfaceAttribute(GetType(IDesignNode))>
<Guid("41F60F49-B7D4-4BEF-99C1-1CC62F83CC54")>
<DisplayName("Design")>
<Description("Tabelle: kos_grp")>
<GridEditable(False)>
<EntityClassMetadata(FilteringOnServer:=True, TableName:="kos_grp", DefaultSort:="Order", DataTableName:="DesignNodes", ConflictOption:=ConflictOption.OverwriteChanges)>
Public Class DesignNode
	Inherits DataRowObject(Of Application)
	Implements IDesignNode
	Implements IComparable(Of DesignNode)
	Implements IComboBoxSource

#Region "Felder"

	''' <summary>
	''' Owning design, either given to a constructor or looked up once by DesignId in the Design
	''' property.
	''' </summary>
	Private _design As Design
	''' <summary>
	''' Parent cache filled on the first ParentNode read or by its setter; assigning ParentId alone
	''' leaves this field as it is.
	''' </summary>
	Private _parentNode As DesignNode
	''' <summary>
	''' Group built once by GetCollectorNode and handed back unchanged on every later call.
	''' </summary>
	Private _collectorNode As DesignNode
	''' <summary>
	''' Format wrapper created on first access over this node's DataRow and kept afterwards.
	''' </summary>
	Private _format As Format
	''' <summary>
	''' View chosen by SetView; while Nothing, Visible reports True and Nodes returns all children.
	''' </summary>
	Private _view As DesignView
	''' <summary>
	''' ViewsString unpacked into bits, where the bit at index view Id - 1 is the visibility in that
	''' view.
	''' </summary>
	Private _viewArr As BitArray
	Private _hiddenInVisibleNodes As Boolean = False 'Führt dazu, dass die DesignNodes einer View angezeigt werden obwohl der Parent einen anderen View hat.
	''' <summary>
	''' Domain object behind the node, set by the PFType constructor or built on demand by
	''' GetNodeObject according to Type.
	''' </summary>
	Private _nodeObject As Object
	''' <summary>
	''' Cost center manager found by CostcenterManagerKey on first access.
	''' </summary>
	Private _costCenterManager As CostCenterManager

#End Region

#Region "Felder aus kos_grp"

	''' <summary>
	''' Read-only row key, unique in the table; an empty string is returned when the row has no
	''' value.
	''' </summary>
	<EntityMemberMetadata(FieldName:="kgrp_key", Usage:=Usage.None, NoSearch:=False, IsUnique:=True)>
	Public ReadOnly Property Key As String Implements IDesignNode.Key
		Get
			Return GetRowValue(Of String)("Key", "")
		End Get
	End Property

	''' <summary>
	''' Children point at this value through their ParentId, and Equals, GetHashCode and the combo
	''' box text all use it.
	''' </summary>
	<EntityMemberMetadata(FieldName:="kgrp_id", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Id As String Implements IDesignNode.Id
		Get
			Return GetRowValue(Of String)("Id", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("Id", value)
		End Set '( A 4 )  '( N 21 )
	End Property

	''' <summary>
	''' The parent's Nodes list selects its children by comparing this column with the parent's Id.
	''' </summary>
	<EntityMemberMetadata(FieldName:="kgrp_pid", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property ParentId As String Implements IDesignNode.ParentId
		Get
			Return GetRowValue(Of String)("ParentId", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("ParentId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_typ", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( N 2 )
	Public Property Type As DesignNodeTypes Implements IDesignNode.Type
		Get
			' Type is stored as an odd integer code and mapped by ConvertType; for example a
			' stored 7 reads as Total, and an unknown code reads as None.
			Return ConvertType(GetRowValue(Of Integer)("Type", 0))
		End Get
		Set(value As DesignNodeTypes)
			' OnPropertyChanged watches for the name "Type" and fills distribution defaults when
			' the new type is Total.
			SetRowValue(Of Integer)("Type", ConvertType(value))
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_styp", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property SubType As DesignNodeSubTypes Implements IDesignNode.SubType
		Get
			' The subtype is stored as a three-letter code; an empty column reads as None, but
			' writing None stores "tit", which reads back as Group.
			Return ConvertSubType(GetRowValue(Of String)("SubType", ""))
		End Get
		Set(value As DesignNodeSubTypes)
			SetRowValue(Of String)("SubType", ConvertSubType(value)) '( A 3 )
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_nam", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Name As String Implements IDesignNode.Name
		Get
			Return GetRowValue(Of String)("Name", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("Name", value)
		End Set '( A 100 )
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_lvl", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Level As Integer Implements IDesignNode.Level
		Get
			Return GetRowValue(Of Integer)("Level", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("Level", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_wshow", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property ShowIn As ShowIn Implements IDesignNode.ShowIn
		Get
			' A missing value reads as ShowIn.Both.
			Return GetRowValue(Of ShowIn)("ShowIn", ShowIn.Both)
		End Get
		Set(value As ShowIn)
			SetRowValue(Of ShowIn)("ShowIn", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_des1", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Description1 As String Implements IDesignNode.Description1 '( A 50 )
		Get
			Return GetRowValue(Of String)("Description1", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("Description1", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_des2", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Description2 As String Implements IDesignNode.Description2 '( A 50 )
		Get
			Return GetRowValue(Of String)("Description2", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("Description2", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_hor", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Orientation As Orientation Implements IDesignNode.Orientation  '( A 1 )

		Get
			' The column holds "h" or "v" in either case; anything else reads as None, and
			' ParentNode then searches the rows.
			Return ConvertOrientation(GetRowValue(Of String)("Orientation", ""))
		End Get
		Set(value As Orientation)
			SetRowValue(Of String)("Orientation", ConvertOrientation(value))
		End Set

	End Property

	<EntityMemberMetadata(FieldName:="kgrp_exp", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Expand As Boolean Implements IDesignNode.Expand '( L 1 = 0 )
		Get
			' Flags such as this are stored as integers and converted in both directions by
			' Application.ConvertBoolean.
			Return Application.ConvertBoolean(GetRowValue(Of Integer)("Expand", 0))
		End Get
		Set(value As Boolean)
			SetRowValue(Of Integer)("Expand", Application.ConvertBoolean(value))
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_pos", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Position As Integer Implements IDesignNode.Position  '(L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("Position", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("Position", value)
		End Set
	End Property

	''' <summary>
	''' Order is the default sort named in the class metadata, and CopyTreeFromNode copies it
	''' explicitly onto newly added nodes.
	''' </summary>
	<EntityMemberMetadata(FieldName:="kgrp_ord", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Order As Integer Implements IDesignNode.Order  '( L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("Order", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("Order", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_tit", Usage:=Usage.None, IsForeignKey:=True, PkTableName:="kos_grt", PkFieldName:="kgrt_num", NoSearch:=True, IsUnique:=True)>
	<Browsable(True)>
	<DataAnnotations.Editable(True)>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<DisplayName("Titel-Key (Designer-Nr) = kos_grt.kgrt_num")>
	<Description("Feld: kgrp_tit. 5")>
	Public Property DesignId As Integer Implements IDesignNode.DesignId
		Get
			' Foreign key to kos_grt.kgrt_num; the Design property resolves it when no design was
			' passed to a constructor.
			Return GetRowValue(Of Integer)("DesignId")
		End Get
		Set(Value As Integer)
			' Passes "DesignIdObj", the relation key that the DesignIdObj property caches under,
			' along with the new value.
			SetRowValue(Of Integer)("DesignId", Value, "DesignIdObj")
		End Set
	End Property

	''' <summary>
	''' Maps the same column kgrp_tit as DesignId, but exposes the related Design object rather than
	''' the number.
	''' </summary>
	<EntityMemberMetadata(FieldName:="kgrp_tit", Usage:=Usage.None, IsForeignKey:=True, PkTableName:="kos_grt", PkFieldName:="kgrt_num", NoSearch:=True, IsUnique:=True)>
	<Browsable(True)>
	<DataAnnotations.Editable(True)>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<DisplayName("Titel-Key (Designer-Nr) = kos_grt.kgrt_num")>
	<Description("Feld: kgrp_tit. 5")>
	Public ReadOnly Property DesignIdObj As Design
		Get
			' The design is cached as a relation object; if the manager's lookup finds nothing,
			' the search runs again on the next read, and without a manager the result is Nothing.
			If GetRelObject(Of Design)("DesignIdObj") Is Nothing Then
				If Manager Is Nothing Then Return Nothing
				SetRelObject("DesignIdObj", Manager.Designs.FindItem("Id", DesignId))
			End If
			Return GetRelObject(Of Design)("DesignIdObj")
		End Get
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_views", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 50 )
	Public Property ViewsString As String Implements IDesignNode.ViewsString '( A 50 )
		Get
			' The default "1" means one view, visible; GetViews appends further '1' characters as
			' higher view Ids are used.
			Return GetRowValue(Of String)("ViewsString", "1")
		End Get
		Set(value As String)
			SetRowValue(Of String)("ViewsString", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_bl", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property BorderLeft As Integer Implements IDesignNode.BorderLeft '( L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("BorderLeft", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("BorderLeft", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_br", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property BorderRight As Integer Implements IDesignNode.BorderRight '( L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("BorderRight", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("BorderRight", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_bt", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property BorderTop As Integer Implements IDesignNode.BorderTop '( L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("BorderTop", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("BorderTop", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_bb", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property BorderBottom As Integer Implements IDesignNode.BorderBottom '( L 3 = 0)'( A 6 )
		Get
			Return GetRowValue(Of Integer)("BorderBottom", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("BorderBottom", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_bc", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property BackColorId As Integer Implements IDesignNode.BackColorId '( L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("BackColorId", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("BackColorId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_fc", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( L 3 = 0)
	Public Property FontColorId As Integer Implements IDesignNode.FontColorId
		Get
			Return GetRowValue(Of Integer)("FontColorId", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("FontColorId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_fstyp", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Bold As Integer Implements IDesignNode.Bold '( L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("Bold", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("Bold", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_fsti", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Italic As Integer Implements IDesignNode.Italic '( L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("Italic", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("Italic", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_fsu", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property Underline As Integer Implements IDesignNode.Underline
		Get
			Return GetRowValue(Of Integer)("Underline", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("Underline", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_fssi", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( L 3 = 0)
	Public Property FontSize As Integer Implements IDesignNode.FontSize
		Get
			Return GetRowValue(Of Integer)("FontSize", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("FontSize", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_finam", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( L 3 = 0)
	Public Property FontType As String Implements IDesignNode.FontType
		Get
			Return GetRowValue(Of String)("FontType", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("FontType", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_con", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 3 )
	Public Property EarningsOrCosts As AccountCategory Implements IDesignNode.EarningsOrCosts
		Get
			Return ConvertCategory(GetRowValue(Of String)("EarningsOrCosts", ""))
		End Get
		Set(value As AccountCategory)
			' Stored as "a" for costs and "e" for earnings; any other text reads as None.
			SetRowValue(Of String)("EarningsOrCosts", ConvertCategory(value))
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_mkey", Usage:=Usage.None, IsForeignKey:=True, PkTableName:="kos_krp", PkFieldName:="krec_key", NoSearch:=True, IsUnique:=True)> '( A 22 )
	Public Property CostcenterManagerKey As String Implements IDesignNode.CostcenterManagerKey
		Get
			Return GetRowValue(Of String)("CostcenterManagerKey", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("CostcenterManagerKey", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_cml", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property ContributionMarginLevel As Integer Implements IDesignNode.ContributionMarginLevel '( L 3 = 0)
		Get
			Return GetRowValue(Of Integer)("ContributionMarginLevel", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("ContributionMarginLevel", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_sty", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( L 1 = 3 )
	Public Property AccountSubType As AccountSubTypes Implements IDesignNode.AccountSubType
		Get
			' Stored as integer 1 to 3; other values read as None and None is written as 0.
			Return ConvertSubType(GetRowValue(Of Integer)("AccountSubType", 0))
		End Get
		Set(value As AccountSubTypes)
			SetRowValue(Of Integer)("AccountSubType", ConvertSubType(value))
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_meth", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( L 1 = 0 )
	Public Property DistributionMethodType As Integer Implements IDesignNode.DistributionMethodType
		Get
			Return GetRowValue(Of Integer)("DistributionMethodType", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("DistributionMethodType", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_uml", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 3 )
	Public Property DistributionId As String Implements IDesignNode.DistributionId
		Get
			Return GetRowValue(Of String)("DistributionId", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DistributionId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_ucong", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property IncludeTotalGroup As Boolean Implements IDesignNode.IncludeTotalGroup '( L 1 = 0 )
		Get
			Return Application.ConvertBoolean(GetRowValue(Of Integer)("IncludeTotalGroup", 0))
		End Get
		Set(value As Boolean)
			SetRowValue(Of Integer)("IncludeTotalGroup", Application.ConvertBoolean(value))
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_ukzl", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( L 1 = 0 )
	Public Property DischargeOfRow As Boolean Implements IDesignNode.DischargeOfRow
		Get
			Return Application.ConvertBoolean(GetRowValue(Of Integer)("DischargeOfRow", 0))
		End Get
		Set(value As Boolean)
			SetRowValue(Of Integer)("DischargeOfRow", Application.ConvertBoolean(value))
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_uvon", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 6 )
	Public Property TotalOf As String Implements IDesignNode.TotalOf
		Get
			Return GetRowValue(Of String)("TotalOf", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("TotalOf", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_uzu", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 6 )
	Public Property TotalTo As String Implements IDesignNode.TotalTo
		Get
			Return GetRowValue(Of String)("TotalTo", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("TotalTo", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_unr", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 9 )
	Public Property DistributionMethodId As String Implements IDesignNode.DistributionMethodId
		Get
			Return GetRowValue(Of String)("DistributionMethodId", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DistributionMethodId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_uacc", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 3 )
	Public Property DistributionAccountId As String Implements IDesignNode.DistributionAccountId
		Get
			Return GetRowValue(Of String)("DistributionAccountId", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DistributionAccountId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_ucc", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 3 )
	Public Property DistributionCostCenterId As String Implements IDesignNode.DistributionCostCenterId
		Get
			Return GetRowValue(Of String)("DistributionCostCenterId", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DistributionCostCenterId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_umlar", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 15 )
	Public Property DistributionType As DistributionTypes Implements IDesignNode.DistributionType
		Get
			' Stored as "uml" or "db"; an empty or unknown value reads as None.
			Return ConvertDistributionType(GetRowValue(Of String)("DistributionType", ""))
		End Get
		Set(value As DistributionTypes)
			SetRowValue(Of String)("DistributionType", ConvertDistributionType(value))
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_umlrow", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 9 )
	Public Property DistributionRatioRowId As String Implements IDesignNode.DistributionRatioRowId
		Get
			Return GetRowValue(Of String)("DistributionRatioRowId", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DistributionRatioRowId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_pfart", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( L 8 = 0 )
	Public Property PerformanceDataFlag As Integer Implements IDesignNode.PerformanceDataFlag
		Get
			Return GetRowValue(Of Integer)("PerformanceDataFlag", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("PerformanceDataFlag", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_entzs", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)>
	Public Property FormulaDischargeGroupTotal As FormulaTypes Implements IDesignNode.FormulaDischargeGroupTotal  '( L 1 = 0 )
		Get
			' The enum is stored directly rather than through a Convert function, and a missing
			' value reads as Discharge.
			Return GetRowValue(Of FormulaTypes)("FormulaDischargeGroupTotal", FormulaTypes.Discharge)
		End Get
		Set(value As FormulaTypes)
			SetRowValue(Of FormulaTypes)("FormulaDischargeGroupTotal", value)

		End Set
	End Property

	''' <summary>
	''' Only the field name is given here, so the remaining metadata settings keep their defaults.
	''' </summary>
	<EntityMemberMetadata(FieldName:="kgrp_ula")> '( L 1 = 0 )
	Public Property LinearDistribution As Boolean Implements IDesignNode.LinearDistribution
		Get
			Return Application.ConvertBoolean(GetRowValue(Of Integer)("LinearDistribution", 0))
		End Get
		Set(value As Boolean)
			SetRowValue(Of Integer)("LinearDistribution", Application.ConvertBoolean(value))
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_atut")> '( L 3 = 0)
	Public Property NumberOfBlankLines As Integer Implements IDesignNode.NumberOfBlankLines
		Get
			Return GetRowValue(Of Integer)("NumberOfBlankLines", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("NumberOfBlankLines", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_sid", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 22 )
	Public Property SourceId As String Implements IDesignNode.SourceId
		Get
			Return GetRowValue(Of String)("SourceId", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("SourceId", value)
		End Set
	End Property

	<EntityMemberMetadata(FieldName:="kgrp_spid", Usage:=Usage.None, NoSearch:=False, IsUnique:=False)> '( A 22 )
	Public Property SourceParentId As String Implements IDesignNode.SourceParentId
		Get
			Return GetRowValue(Of String)("SourceParentId", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("SourceParentId", value)
		End Set '( A 22 )
	End Property


#End Region

#Region "Anderes"

	''' <summary>
	''' Read-only and browsable, so the node can appear as its own property value in a bound view.
	''' </summary>
	<Browsable(True)>
	<[ReadOnly](True)>
	Public ReadOnly Property Myself As DesignNode
		Get
			Return Me
		End Get
	End Property

	''' <summary>
	''' The manager passed to the base constructor, typed as Application.
	''' </summary>
	Public ReadOnly Property Application As Application Implements IDesignNode.Application
		Get
			Return Manager
		End Get
	End Property

	''' <summary>
	''' Builds a node without a row or design; Design then depends on DesignId and a manager, which
	''' is how Copy uses it.
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Ties a new node to a design up front, so Design never needs the DesignId lookup.
	''' </summary>
	Public Sub New(design As Design)
		If design Is Nothing Then Throw New ArgumentNullException("design")
		_design = design
	End Sub

	''' <summary>
	''' Wraps a performance-data type as a node; the PFType itself becomes the node object, so
	''' GetNodeObject is not needed for it.
	''' </summary>
	Friend Sub New(pftype As Obolus.Api.PFType)
		If pftype Is Nothing Then Throw New ArgumentNullException("pftype")
		_nodeObject = pftype

		' The Id is "pfd" followed by the type's Id, for example "pfd12" for Id 12; GetNodeObject
		' strips "pfd" again and parses the rest.
		Me.Id = $"{ConvertSubType(DesignNodeSubTypes.PerformanceData)}{pftype.Id.ToString()}"
		Me.Name = pftype.Name
		Me.Type = DesignNodeTypes.PerformanceData
		Me.SubType = DesignNodeSubTypes.PerformanceData
	End Sub

	''' <summary>
	''' Wraps an existing row; the design is resolved later from DesignId.
	''' </summary>
	Protected Sub New(dataRow As System.Data.DataRow, manager As Application)
		MyBase.New(dataRow, manager)
	End Sub

	''' <summary>
	''' Wraps an existing row for a known design, avoiding the later DesignId lookup.
	''' </summary>
	Protected Friend Sub New(dataRow As System.Data.DataRow, manager As Application, design As Design)
		MyBase.New(dataRow, manager)
		If design Is Nothing Then Throw New ArgumentNullException("design")
		_design = design
	End Sub

#End Region

#Region "Properties - Logik von IxtelixII"

	''' <summary>
	''' The getter reads the bit for the current view; with ViewsString "101" and view Id 2 it reads
	''' index 1, which is '0', so the node is hidden.
	''' </summary>
	Public Property Visible() As Boolean Implements IDesignNode.Visible
		Get
			If _view Is Nothing Then Return True
			If _viewArr Is Nothing Then _viewArr = GetViews()
			' SetView has already stretched ViewsString to at least the view's Id, so this index
			' exists for the current view.
			Return _viewArr(_view.Id - 1)
		End Get
		Set(value As Boolean)
			' Without a view the setter changes view 1, which is index 0; with a view it changes
			' that view's bit.
			Dim viewNumber As Integer
			If _view Is Nothing Then
				If _viewArr Is Nothing Then
					' With no view and no array loaded yet, the array is read from ViewsString,
					' so SetViews keeps the flags of the other views.
					_viewArr = GetViews()
				End If
				viewNumber = 1
			Else
				viewNumber = _view.Id
			End If

			' Returning early on an unchanged bit avoids rewriting ViewsString and raising a
			' needless change event.
			If _viewArr(viewNumber - 1) = value Then
				Return
			End If

			_viewArr(viewNumber - 1) = value
			' The whole array is written back as a string, so the flags of the other views are
			' kept.
			SetViews(_viewArr)
			OnPropertyChanged("Visible")
		End Set
	End Property

	''' <summary>
	''' The parent is searched among the design's columns for horizontal nodes and among its rows
	''' otherwise, and the result is cached in _parentNode.
	''' </summary>
	Public Property ParentNode() As DesignNode Implements IDesignNode.ParentNode
		Get
			If _parentNode Is Nothing Then
				If Me.Orientation = Orientation.Horizontal Then
					_parentNode = Design.Columns.ItemById(Me.ParentId)
				Else
					_parentNode = Design.Rows.ItemById(Me.ParentId)
				End If
			End If
			Return _parentNode
		End Get
		Set(value As DesignNode)
			' Only a Group with the same orientation is accepted as parent; the checks run before
			' any field changes, so a rejected value leaves the node untouched.
			If value Is Nothing Then Throw New ArgumentException("""ParentNode"" kann nicht auf Nothing gesetzt werden!", "value")
			If value.Type <> DesignNodeTypes.Group Then Throw New ArgumentException("Der Node muss vom Typ ""Group"" sein!", "value")
			If value.Orientation <> Me.Orientation Then Throw New ArgumentException("Der Node muss diselbe ""Orientation"" wie der aktuelle Node besitzen!", "value")

			' A change event is raised only when a different parent is set.
			If DataRowObject.Equals(_parentNode, value) = False Then
				_parentNode = value
				OnPropertyChanged("ParentNode")
			End If

			' ParentId is kept in line with the parent even when the cached parent was already
			' equal, since the children lists filter on that column.
			If ParentId <> value.Id Then
				ParentId = value.Id
			End If
		End Set
	End Property

	''' <summary>
	''' Moves every direct Account child under a new group with Id Me.Id &amp; "-C" and name
	''' "Unterkonten"; for Id "100" the group is "100-C". The node must have a parent, because the
	''' temporary group takes its orientation from ParentNode.
	''' </summary>
	Public Function GetCollectorNode() As DesignNode
		If _collectorNode IsNot Nothing Then Return _collectorNode

		' Temporäre Gruppe zum Platzhalten der Positionen der Konten für die 
		' GetCopy-Methode des Designers. Die temporäre Gruppe wird auf den Parent
		' der Konten gesetzt, damit diese in die richtige Richtung (H/V) verschoben
		' werden können und die Position im laufenden Hauptdesign sicher nicht
		' verwendet wird. Mit diesem Trick können einfach die bereinigten Konten
		' vor die Sammelgruppe verschoben werden. Die temporäre Gruppe wird in der
		' GetCopy-Methode danach nocht auf den Parent der Sammelgruppe gesetzt. 
		Dim tmpGroup As New DesignNode(Me.Design) _
					   With {
						   .Type = DesignNodeTypes.Group,
						   .Orientation = ParentNode.Orientation
					   }

		' The accounts are collected into a list before any parent changes, so the loops do not
		' walk a child list whose members are being moved.
		Dim accounts = (From nod In Nodes
						Where nod.Type = DesignNodeTypes.Account).
			ToList

		For Each accountNode In accounts
			accountNode.ParentNode = tmpGroup
		Next

		' The collector group is created under this node with the same subtype, so the accounts
		' keep their subtype context.
		_collectorNode = Api.Design.CreateNode(Me.Design, Me.Id & "-C", "Unterkonten", Me, DesignNodeTypes.Group, Me.SubType)

		' Unterkonten auf Sammelgruppe setzen.
		For Each accountNode In accounts
			accountNode.ParentNode = _collectorNode
		Next

		Return _collectorNode
	End Function

	''' <summary>
	''' In-memory flag only: it is not stored in the row, and nothing in this class sets it.
	''' </summary>
	Public Property HasChildGroup As Boolean

	''' <summary>
	''' In-memory flag only, like HasChildGroup, with no row column behind it.
	''' </summary>
	Public Property HasChildAccount As Boolean

	''' <summary>
	''' Built by GetNodeObject on first access, except for performance-data nodes whose object came
	''' from the constructor.
	''' </summary>
	Public ReadOnly Property [Object]() As Object Implements IDesignNode.Object
		Get
			If _nodeObject Is Nothing Then
				_nodeObject = GetNodeObject()
			End If
			Return _nodeObject
		End Get
	End Property

	''' <summary>
	''' Children in the given view, cached under a key per view Id; single quotes in the Id are
	''' doubled for the filter, so Id "a'b" gives ParentId = 'a''b'.
	''' </summary>
	Private ReadOnly Property NodesFromView(designView As DesignView) As DesignNodes
		Get
			If designView Is Nothing Then Throw New ArgumentNullException("view")

			' The collection is cached per view, as in Design.NodesFromView.
			Dim cacheKey As String = "NodesFromView_" & designView.Id
			If GetRelObject(Of DesignNodes)(cacheKey) Is Nothing Then
				SetRelObject(cacheKey, New DesignNodes(Manager, Me.Design, Me, "ParentId = '" & Replace(Me.Id, "'", "''") & "'", designView, False))
			End If

			Return GetRelObject(Of DesignNodes)(cacheKey)
		End Get
	End Property

	''' <summary>
	''' Same filter as NodesFromView but with the last flag True, and cached under its own key;
	''' GetNodesByView then filters this list by each child's Visible.
	''' </summary>
	Private ReadOnly Property NodesFromViewHidden(designView As DesignView) As DesignNodes
		Get
			If designView Is Nothing Then Throw New ArgumentNullException("view")

			Dim cacheKey As String = "NodesFromViewHidden_" & designView.Id
			If GetRelObject(Of DesignNodes)(cacheKey) Is Nothing Then
				SetRelObject(cacheKey, New DesignNodes(Manager, Me.Design, Me, "ParentId = '" & Replace(Me.Id, "'", "''") & "'", designView, True))
			End If

			Return GetRelObject(Of DesignNodes)(cacheKey)
		End Get
	End Property

	''' <summary>
	''' Nodes works in three modes: without a view it returns all children from one cached list;
	''' with a view it returns either the view's cached list or, in hidden mode, a freshly filtered
	''' list.
	''' </summary>
	Public ReadOnly Property Nodes() As DesignNodes Implements IDesignNode.Nodes
		Get
			If _view Is Nothing Then
				' wenn kein View gewählt existieren immer alle Kindelemente.
				If GetRelObject(Of DesignNodes)("Nodes") Is Nothing Then
					SetRelObject("Nodes", New DesignNodes(Manager, Me.Design, Me, "ParentId = '" & Replace(Me.Id, "'", "''") & "'"))
				End If
				Return GetRelObject(Of DesignNodes)("Nodes")
			Else
				' wenn nur sichtbare Elemente
				If _hiddenInVisibleNodes Then
					' This branch builds a new list on every read, so changes to a child's Visible
					' appear on the next call.
					Return GetNodesByView(_view)
				Else
					Return NodesFromView(_view)
				End If
			End If
		End Get
	End Property

	''' <summary>
	''' Format reads its values from the same DataRow as this node.
	''' </summary>
	Public ReadOnly Property Format() As Format Implements IDesignNode.Format
		Get
			If _format Is Nothing Then
				_format = New Format(Me.DataRow, Me)
			End If
			Return _format
		End Get
	End Property

	Public ReadOnly Property View() As DesignView Implements IDesignNode.View
		Get
			Return _view
		End Get
	End Property

	''' <summary>
	''' Lets the owning collection see which view mode SetView chose.
	''' </summary>
	Friend ReadOnly Property HiddenInVisibleNodes As Boolean
		Get
			Return _hiddenInVisibleNodes
		End Get
	End Property

#End Region

#Region "Private Properties"

	''' <summary>
	''' Resolved once through the manager's designs by DesignId when no design was given, so a
	''' manager must be present at that point.
	''' </summary>
	Public ReadOnly Property Design As Design Implements IDesignNode.Design
		Get
			If (_design Is Nothing) Then
				_design = Manager.Designs.ItemById(Me.DesignId)
			End If
			Return _design
		End Get
	End Property

	''' <summary>
	''' Looked up by key on first access; if the lookup returns Nothing, it is attempted again on
	''' the next read.
	''' </summary>
	Public ReadOnly Property CostCenterManager As CostCenterManager Implements IDesignNode.CostCenterManager
		Get
			If _costCenterManager Is Nothing Then
				_costCenterManager = Manager.CostCenterManagers.ItemByKey(Me.CostcenterManagerKey)
			End If
			Return _costCenterManager
		End Get
	End Property

#End Region

#Region "Add-On for IXTELIX-II"

	''' <summary>
	''' Combo box text such as "100 - Material" for Id "100" and Name "Material".
	''' </summary>
	Public ReadOnly Property CboDisplayMember As String Implements IComboBoxSource.CboDisplayMember
		Get
			Return Id & " - " & Name
		End Get
	End Property

	''' <summary>
	''' The combo box value is the node itself, not its Id.
	''' </summary>
	Public ReadOnly Property CboValueMember As Object Implements IComboBoxSource.CboValueMember
		Get
			Return Me
		End Get
	End Property

#End Region

#Region "Datenzugriff"

	''' <summary>
	''' Setting Type to Total also sets DistributionMethodType to 1 and DistributionAccountId to
	''' "tot" before the base raises the event; other property names pass straight through.
	''' </summary>
	Protected Overrides Sub OnPropertyChanged(propertyName As String)
		Select Case propertyName
			Case "Type"
				If Me.Type = DesignNodeTypes.Total Then
					Me.DistributionMethodType = 1 ' 1, da Summenzeile.
					Me.DistributionAccountId = "tot"
				End If
			Case Else
		End Select
		MyBase.OnPropertyChanged(propertyName)
	End Sub

	''' <summary>
	''' Builds text such as "100 - Material (Group, CostType)"; with no name it gives "100 (Group,
	''' CostType)", and with neither Id nor name the text starts with a space.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim result As String = ""
		If (Not String.IsNullOrWhiteSpace(Me.Id)) Then
			result &= Me.Id
		End If
		If (Not String.IsNullOrWhiteSpace(Me.Name)) Then
			If result <> "" Then result &= " - "
			result &= Me.Name & " (" & Me.Type.ToString() & ", " & Me.SubType.ToString() & ")"
		Else
			result &= " (" & Me.Type.ToString() & ", " & Me.SubType.ToString() & ")"
		End If
		Return result
	End Function

	''' <summary>
	''' Deletes the definitions of a Total or TotalPercent node, then all children; any exception is
	''' rethrown, so the method either returns True or throws.
	''' </summary>
	Protected Overrides Function DeleteReferenceData() As Boolean
		Dim success As Boolean = False
		Try
			Select Case Me.Type
				Case DesignNodeTypes.Total, DesignNodeTypes.TotalPercent
					If (Me.Object IsNot Nothing) Then
						DirectCast(Me.Object, Total).Definitions.DeleteAll()
					End If
				Case Else
			End Select
			If (Me.Nodes IsNot Nothing) Then
				Me.Nodes.DeleteAll()
			End If
			success = True
		Catch ex As Exception
			Throw
		End Try
		Return success
	End Function

	''' <summary>
	''' Saves the Total behind the node through its own SaveReferenceData, then the children if they
	''' have changes, and finally resets the design's cached rows and columns so they are built
	''' again.
	''' </summary>
	Protected Overrides Function SaveReferenceData() As Boolean

		Dim success As Boolean = False
		Try
			Dim totalNode As Total = TryCast(Me.Object, Total)
			If (totalNode IsNot Nothing) Then
				' Total derives from DesignNode, so the cast lets this class call the protected
				' save on the total object.
				success = DirectCast(totalNode, DesignNode).SaveReferenceData()
			End If
			If (Me.Nodes IsNot Nothing) Then
				success = True
				If Me.Nodes.HasChanges Then
					success = Me.Nodes.Save(False)
				End If
			End If

			' Rows und colums zurücksetzen.
			Me.Design.ResetRowsColums()

		Catch ex As Exception
			Throw
		End Try
		Return success
	End Function

	''' <summary>
	''' Always reports False to the base class's validation step.
	''' </summary>
	Protected Overrides Function Validating() As Boolean
		Return False
	End Function

#End Region

#Region "Hilfsmethoden"

	''' <summary>
	''' Sets the view mode and reloads the bits from ViewsString; GetViews may append '1' characters
	''' to ViewsString so that it covers the new view's Id.
	''' </summary>
	Friend Sub SetView(designView As DesignView, hiddenInVisibleNodes As Boolean)
		_hiddenInVisibleNodes = hiddenInVisibleNodes
		_view = designView
		_viewArr = Nothing
		If _view IsNot Nothing Then
			_viewArr = GetViews()
		End If
	End Sub

	''' <summary>
	''' Takes the cached hidden-mode list for the view and keeps only the children whose Visible is
	''' True in that view.
	''' </summary>
	Private Function GetNodesByView(designView As DesignView) As DesignNodes

		If designView Is Nothing Then Throw New ArgumentException("Objekt muss instanziert sein!", "view")

		Dim dnsHidden As DesignNodes = Me.NodesFromViewHidden(designView)

		' Funktionierende Variante, gefiltert wird hier.
		Dim query = From nod In dnsHidden
					Where nod.Visible
					Select nod

		' The filtered result is wrapped in a new collection each time and is not cached.
		Return New DesignNodes(Manager, Me.Design, Me, query, designView, True)

	End Function

	''' <summary>
	''' Builds the object matching Type: a PFType found by the number in the Id, a Total, Group or
	''' Distribution wrapper over this node, or an account found by Id; any other type gives
	''' Nothing.
	''' </summary>
	Private Function GetNodeObject() As Object
		Select Case Me.Type
			Case DesignNodeTypes.PerformanceData
				Dim pfTypeId As Integer
				' Every "pfd" in the Id is removed before parsing, so "pfd12" gives 12; a
				' non-numeric rest throws InvalidOperationException.
				If (Integer.TryParse(Me.Id.Replace(ConvertSubType(DesignNodeSubTypes.PerformanceData), ""), pfTypeId) = False) Then Throw New InvalidOperationException("PerformanceDataType-ID konnte nicht in Integer konvertiert werden!")
				Return Me.Design.Manager.PFTypes.ItemById(pfTypeId)
			Case DesignNodeTypes.Total, DesignNodeTypes.TotalPercent
				' The wrappers need a DataRow, so EndEdit is called first; if there is still no
				' row, the method falls through and returns Nothing.
				If (Me.DataRow Is Nothing) Then Me.EndEdit()
				If (Me.DataRow IsNot Nothing) Then Return New Total(MyBase.Manager, Me)
			Case DesignNodeTypes.Account
				' The account shares this node's Id.
				Return Me.Design.Manager.Accounts.ItemById(Me.Id)
			Case DesignNodeTypes.Group
				If (Me.DataRow Is Nothing) Then Me.EndEdit()
				If (Me.DataRow IsNot Nothing) Then Return New Group(MyBase.Manager, Me)
			Case DesignNodeTypes.Distribution
				If (Me.DataRow Is Nothing) Then Me.EndEdit()
				If (Me.DataRow IsNot Nothing) Then Return New Distribution(MyBase.Manager, Me)
			Case Else
				Return Nothing
		End Select

		Return Nothing

	End Function

	''' <summary>
	''' Returns True when this node's Type is one of the types held in nodeType. The value's
	''' ToString names are split on commas and each name is parsed back, and None returns False at
	''' once.
	''' </summary>
	Friend Function CheckOfTypes(nodeType As DesignNodeTypes) As Boolean

		If nodeType = Api.DesignNodeTypes.None Then Return False
		Dim parsedType As DesignNodeTypes
		For Each designNodeType As String In nodeType.ToString().Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
			' Enum.TryParse accepts the spaces that follow each comma in a combined name list.
			If (System.Enum.TryParse(designNodeType, True, parsedType) = False) Then Throw New InvalidOperationException("Type konnte nicht konvertiert werden!")
			If Me.Type = parsedType Then Return True
		Next
		Return False
	End Function

	''' <summary>
	''' Kopiert eine Nodestruktur aus der aktuellen Nodestruktur, inklusive aller Kindnodes.
	''' </summary>
	''' <returns>Kopierte Nodestruktur.</returns>
	Public Function Copy() As DesignNode

		' The copy gets no row key and no Design of its own: it takes the Design of the list it
		' is added to (by DesignId). Child nodes are not copied here; CopyTreeFromNode copies them.
		Dim nodeCopy As New DesignNode()

		' Copies every writable property except ParentNode and DesignId; the copy has no Design
		' yet, so the list it is added to supplies one.
		nodeCopy.ApplyPropertiesFromNode(Me)

		' Nochmal für alle properties, die in ApplyPropertiesFromNode bereits
		' gesetzt wurden, weil sie in DataTable vorkommen, die nicht exportiert 
		' werdem sollen. 
		nodeCopy.EarningsOrCosts = EarningsOrCosts
		nodeCopy.CostcenterManagerKey = CostcenterManagerKey
		nodeCopy.ContributionMarginLevel = ContributionMarginLevel
		nodeCopy.AccountSubType = AccountSubType
		nodeCopy.DistributionMethodType = DistributionMethodType
		nodeCopy.DistributionId = DistributionId
		nodeCopy.IncludeTotalGroup = IncludeTotalGroup
		nodeCopy.DischargeOfRow = DischargeOfRow
		nodeCopy.TotalOf = TotalOf
		nodeCopy.TotalTo = TotalTo
		nodeCopy.DistributionMethodId = DistributionMethodId
		nodeCopy.DistributionAccountId = DistributionAccountId
		nodeCopy.DistributionCostCenterId = DistributionCostCenterId
		nodeCopy.DistributionType = DistributionType
		nodeCopy.DistributionRatioRowId = DistributionRatioRowId
		nodeCopy.PerformanceDataFlag = PerformanceDataFlag
		nodeCopy.FormulaDischargeGroupTotal = FormulaDischargeGroupTotal
		nodeCopy.LinearDistribution = LinearDistribution
		nodeCopy.NumberOfBlankLines = NumberOfBlankLines
		' ViewsString is assigned last, so the view flags come from the source string rather than
		' from the Visible value copied earlier.
		nodeCopy.ViewsString = ViewsString

		' Damit der Parent refresht wird. So werden Properties wie
		' Order oder Visible korrekt gesetzt. 
		nodeCopy.EndEdit()

		' The copy has no children; CopyTreeFromNode adds them one level at a time.
		Return nodeCopy

	End Function

	''' <summary>
	''' Kopiert die Nodes vom übergebenen Node zum aktuellen Node, inklusive der
	''' Kindnodes.
	''' </summary>
	''' <remarks>Vergleich e.g. Total-Berechnungen vom Design IKR-Muster.</remarks>
	'''<param name="sourceNode">Node, von dem die Daten kopiert werden.</param>
	Friend Sub CopyTreeFromNode(sourceNode As DesignNode)

		' Walks the source children depth first. Each child that SkipNode keeps for this design's
		' type is looked up anywhere in this design by Id, added as a copy if it is missing or
		' overwritten if it exists, and then filled recursively.
		If sourceNode Is Nothing Then
			Throw New ArgumentNullException("sourceNode")
		End If

		For Each SourceChildNode As DesignNode In sourceNode.Nodes

			' Wenn der Node nicht übersprungen werden soll, weitermachen,
			' sonst den angedachten Node nicht weiterverwenden, weil die
			' Struktur nicht stimmt.
			If Not DesignNode.SkipNode(SourceChildNode, Design.Type) Then

				' The search covers the whole design, not only this node's children, so an
				' existing node with the same Id is updated in place.
				Dim targetNode = Me.Design.FindNodeById(SourceChildNode.Id)

				If targetNode Is Nothing Then

					' The node is fetched back by Id after Add, so the following steps work on the
					' instance the collection holds.
					Nodes.Add(SourceChildNode.Copy()) ' Node hinzufügen.
					targetNode = Nodes.ItemById(SourceChildNode.Id) ' Node finden.

					'Node sortieren.
					targetNode.Order = SourceChildNode.Order

					' Position des Nodes setzen.
					targetNode.Position = SourceChildNode.Position

					' Wenn Node Total oder TotalPercent, Werte übertragen.
					Select Case SourceChildNode.Type
						' Totals carry their definitions and formula in a separate object, so
						' these are copied by hand.
						Case DesignNodeTypes.Total, DesignNodeTypes.TotalPercent
							' Unterstehende Objects auf Total umwandeln.
							Dim sourceNodeTotal As Total = CType(SourceChildNode.Object, Total)
							' Both objects must be Total instances; for Total and TotalPercent
							' nodes, GetNodeObject builds one when the node has a row.
							Dim targetNodeTotal As Total = CType(targetNode.Object, Total)

							' Properties von Quell-Total auf das Ziel-Total übertragen.
							targetNodeTotal.ApplyPropertiesFromNode(sourceNodeTotal)

							' TotalDefinitions übertragen, wenn der Node nicht übersprungen werden 
							' soll.
							For Each DefSource As TotalDefinition In sourceNodeTotal.Definitions
								' Definitions that point at a skipped node are dropped; in a
								' budget design, for example, one referring to "bud" is not
								' copied.
								If Not DesignNode.SkipNode(DefSource.DesignNode, Design.Type) Then
									targetNodeTotal.Definitions.Add(DefSource.Copy()) ' Hinzufügen der Definitions.
								End If
							Next

							' Formel kopieren und endedit ausführen, damit die Propertychanged-Events
							' gefeuert werden.
							targetNodeTotal.Formula.Formula = sourceNodeTotal.Formula.Formula
							targetNodeTotal.Formula.IsCharacteristicValue = sourceNodeTotal.Formula.IsCharacteristicValue
							' EndEdit follows the two formula assignments so they are committed
							' together.
							targetNodeTotal.Formula.EndEdit()

						Case Else
							' Momentan sind keine Daten in den Distributions
							' vorhanden, die kopiert werden müssen.


					End Select
				Else

					' An existing node takes over the source's writable data but keeps its
					' DesignId and its ParentNode cache.
					targetNode.ApplyPropertiesFromNode(SourceChildNode)

				End If

				' Wenn der Node übersprungen werden soll, wird auch nichts
				' kopiert.
				targetNode.CopyTreeFromNode(SourceChildNode)

			End If

		Next ' Schlaufe für die Kindnodes.

	End Sub

	''' <summary>
	''' Uses TypeDescriptor to copy every public writable property from sourceNode, then commits
	''' with EndEdit. Visible is writable too, so the source's flag for its current view goes into
	''' this node's current view, or view 1 when none is set; setting Type may also trigger the
	''' Total defaults in OnPropertyChanged.
	''' </summary>
	Friend Sub ApplyPropertiesFromNode(sourceNode As DesignNode)

		If (sourceNode Is Nothing) Then Throw New ArgumentNullException("sourceNode")

		' Übertragung der Properties.
		For Each Prop As System.ComponentModel.PropertyDescriptor In System.ComponentModel.TypeDescriptor.GetProperties(GetType(DesignNode))

			' Wenn Property ReadOnly ist oder es sich um das Property "ParentNode"
			' handlet, Property nicht kopieren.
			If Prop.IsReadOnly Then Continue For
			' ParentNode is skipped because its setter throws on Nothing and on a parent that
			' is not a Group. The parent comes through ParentId instead. DesignId is skipped so
			' that a node keeps the design it belongs to when it takes over a copied node's data.
			If String.Equals(Prop.Name, "ParentNode", StringComparison.OrdinalIgnoreCase) Then Continue For
			If String.Equals(Prop.Name, "DesignId", StringComparison.OrdinalIgnoreCase) Then Continue For

			' Values go through the property setters, so the conversions and change events run
			' just as they do for direct assignments.
			Prop.SetValue(Me, Prop.GetValue(sourceNode))

		Next

		' EndEdit, damit die Daten in den verwendeten DataTables gespeichert werden.
		EndEdit()

	End Sub

	''' <summary>
	''' Prüft, ob der übergebene Node beim übergebenen Designtyp übersprungen
	''' werden soll.
	''' </summary>
	''' <param name="node">Node, der geprüft werden soll.</param>
	''' <returns>True, wenn der Node übersprungen werden soll.</returns>
	Friend Shared Function SkipNode(node As DesignNode, designType As DesignType) As Boolean
		' Only budget designs skip nodes, and only those with Id "abg", "tot5", "bud" or "ub";
		' every other design type keeps all nodes, and DesignType.None throws.
		If (node Is Nothing) Then Throw New ArgumentNullException("node")
		If (designType = DesignType.None) Then Throw New ArgumentException("Kein Designtype angegeben.", "designType")

		Select Case designType
			Case DesignType.BudgetDesign
				Select Case node.Id
					Case "abg"
						Return True
					Case "tot5"
						Return True
					Case "bud"
						Return True
					Case "ub"
						Return True
				End Select
			Case Else
		End Select
		Return False

	End Function

#End Region

#Region "Convert..."

	''' <summary>
	''' Reads "h" or "v" ignoring case; Nothing, empty or any other text gives None.
	''' </summary>
	Private Shared Function ConvertOrientation(value As String) As Orientation
		If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return Orientation.None
		Select Case value.ToUpperInvariant()
			Case "h".ToUpperInvariant() : Return Orientation.Horizontal
			Case "v".ToUpperInvariant() : Return Orientation.Vertical
			Case Else : Return Orientation.None
		End Select
	End Function

	''' <summary>
	''' None is written as an empty string, which reads back as None.
	''' </summary>
	Friend Shared Function ConvertOrientation(value As Orientation) As String
		Select Case value
			Case Orientation.Vertical : Return "v"
			Case Orientation.Horizontal : Return "h"
			Case Else : Return ""
		End Select
	End Function

	''' <summary>
	''' Maps the stored odd codes 1 to 17 to node types; any other number, including 0, gives None.
	''' </summary>
	Private Shared Function ConvertType(type As Integer) As DesignNodeTypes
		Select Case type
			Case 1 : Return DesignNodeTypes.Group
			Case 3 : Return DesignNodeTypes.Account
			Case 5 : Return DesignNodeTypes.Distribution
			Case 7 : Return DesignNodeTypes.Total
			Case 9 : Return DesignNodeTypes.Special
			Case 11 : Return DesignNodeTypes.Empty
			Case 13 : Return DesignNodeTypes.Manual
			Case 15 : Return DesignNodeTypes.PerformanceData
			Case 17 : Return DesignNodeTypes.TotalPercent
			Case Else : Return DesignNodeTypes.None
		End Select
	End Function

	''' <summary>
	''' The reverse of the integer mapping; None and unknown types are written as 0, which reads
	''' back as None.
	''' </summary>
	Friend Shared Function ConvertType(type As DesignNodeTypes) As Integer
		Select Case type
			Case DesignNodeTypes.Group : Return 1
			Case DesignNodeTypes.Account : Return 3
			Case DesignNodeTypes.Distribution : Return 5
			Case DesignNodeTypes.Total : Return 7
			Case DesignNodeTypes.Special : Return 9
			Case DesignNodeTypes.Empty : Return 11
			Case DesignNodeTypes.Manual : Return 13
			Case DesignNodeTypes.PerformanceData : Return 15
			Case DesignNodeTypes.TotalPercent : Return 17
			Case Else : Return 0
		End Select
	End Function

	''' <summary>
	''' Reads the three-letter codes ignoring case; for example "KST" gives CostCenter, and empty
	''' text gives None.
	''' </summary>
	Friend Shared Function ConvertSubType(value As String) As DesignNodeSubTypes
		If value Is Nothing OrElse String.IsNullOrEmpty(value) Then
			Return DesignNodeSubTypes.None
		End If

		Select Case value.ToUpperInvariant()
			Case "kar".ToUpperInvariant() : Return DesignNodeSubTypes.CostType
			Case "kst".ToUpperInvariant() : Return DesignNodeSubTypes.CostCenter
			Case "ktr".ToUpperInvariant() : Return DesignNodeSubTypes.ProfitCenter
			Case "roh".ToUpperInvariant() : Return DesignNodeSubTypes.RawBooking
			Case "tit".ToUpperInvariant() : Return DesignNodeSubTypes.Group
			Case "tot".ToUpperInvariant() : Return DesignNodeSubTypes.Total
			Case "uml".ToUpperInvariant() : Return DesignNodeSubTypes.Distribution
			Case "pfd".ToUpperInvariant() : Return DesignNodeSubTypes.PerformanceData
			Case "pro".ToUpperInvariant() : Return DesignNodeSubTypes.TotalPercent
			Case Else : Return DesignNodeSubTypes.None
		End Select
	End Function

	''' <summary>
	''' Unlike the other writers, None falls back to "tit", so it reads back as Group rather than
	''' None.
	''' </summary>
	Friend Shared Function ConvertSubType(value As DesignNodeSubTypes) As String
		Select Case value
			Case DesignNodeSubTypes.CostType : Return "kar"
			Case DesignNodeSubTypes.CostCenter : Return "kst"
			Case DesignNodeSubTypes.ProfitCenter : Return "ktr"
			Case DesignNodeSubTypes.RawBooking : Return "roh"
			Case DesignNodeSubTypes.Group : Return "tit"
			Case DesignNodeSubTypes.Total : Return "tot"
			Case DesignNodeSubTypes.Distribution : Return "uml"
			Case DesignNodeSubTypes.PerformanceData : Return "pfd"
			Case DesignNodeSubTypes.TotalPercent : Return "pro"
			Case Else : Return "tit"
		End Select
	End Function

	''' <summary>
	''' Maps stored integers 1 to 3 to account subtypes; other values give None.
	''' </summary>
	Private Shared Function ConvertSubType(value As Integer) As AccountSubTypes
		Select Case value
			Case 1 : Return AccountSubTypes.PreliminaryCostCenter
			Case 2 : Return AccountSubTypes.PrimaryCostCenter
			Case 3 : Return AccountSubTypes.ServiceCostCenter
			Case Else : Return AccountSubTypes.None
		End Select
	End Function

	''' <summary>
	''' The reverse mapping, with None written as 0.
	''' </summary>
	Private Shared Function ConvertSubType(value As AccountSubTypes) As Integer
		Select Case value
			Case AccountSubTypes.PreliminaryCostCenter : Return 1
			Case AccountSubTypes.PrimaryCostCenter : Return 2
			Case AccountSubTypes.ServiceCostCenter : Return 3
			Case Else : Return 0
		End Select
	End Function

	''' <summary>
	''' "a" means costs and "e" means earnings, ignoring case; anything else gives None.
	''' </summary>
	Private Shared Function ConvertCategory(value As String) As AccountCategory
		If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return AccountCategory.None
		Select Case value.ToUpperInvariant()
			Case "a".ToUpperInvariant() : Return AccountCategory.Costs
			Case "e".ToUpperInvariant() : Return AccountCategory.Earnings
			Case Else : Return AccountCategory.None
		End Select
	End Function

	''' <summary>
	''' None is written as an empty string.
	''' </summary>
	Private Shared Function ConvertCategory(value As AccountCategory) As String
		Select Case value
			Case AccountCategory.Costs : Return "a"
			Case AccountCategory.Earnings : Return "e"
			Case Else : Return ""
		End Select
	End Function

	''' <summary>
	''' "uml" gives Distribution and "db" gives ContributionMargin, ignoring case; anything else
	''' gives None.
	''' </summary>
	Private Shared Function ConvertDistributionType(value As String) As DistributionTypes
		If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return DistributionTypes.None
		Select Case value.ToUpperInvariant()
			Case "uml".ToUpperInvariant() : Return DistributionTypes.Distribution
			Case "db".ToUpperInvariant() : Return DistributionTypes.ContributionMargin
			Case Else : Return DistributionTypes.None
		End Select
	End Function

	''' <summary>
	''' None is written as an empty string, matching the empty-input case of the reader.
	''' </summary>
	Private Shared Function ConvertDistributionType(value As DistributionTypes) As String
		Select Case value
			Case DistributionTypes.Distribution : Return "uml"
			Case DistributionTypes.ContributionMargin : Return "db"
			Case Else : Return ""
		End Select
	End Function

#End Region

#Region "ForIxtelixII"
	''' <summary>
	''' Turns ViewsString into one bit per character, where only '1' counts as visible. When the
	''' current view's Id exceeds the string length, the string is padded with '1' first and written
	''' to the row; for example "10" with view Id 4 becomes "1011".
	''' </summary>
	Private Function GetViews() As BitArray

		' Falls Views im Design hinzugefügt werden.
		If _view IsNot Nothing AndAlso Me.ViewsString.Length < _view.Id Then
			' New views therefore start out visible for this node.
			ViewsString &= StrDup(_view.Id - ViewsString.Length, "1"c)
		End If

		Dim views As Char() = ViewsString.ToCharArray()
		Dim viewArr As New BitArray(views.Length)

		Dim index As Int16 = 0
		While index < views.Length
			If CStr(views(index)) = "1" Then
				viewArr(index) = True
			Else
				viewArr(index) = False
			End If
			index += 1
		End While

		Return viewArr

	End Function

	''' <summary>
	''' Writes one character per bit, '1' for visible and '0' for hidden, so the string is as long
	''' as the array.
	''' </summary>
	Private Sub SetViews(viewArray As BitArray)

		Dim views As String = ""
		For Each isVisible As Boolean In viewArray
			If isVisible Then
				views &= "1"
			Else
				views &= "0"
			End If
		Next

		ViewsString = views

	End Sub

#End Region

#Region "Methoden zum Vergleichen und Sortieren: Equals, GetHashCode, Compare, ="

	''' <summary>
	''' Two nodes are equal when they have the same runtime type and their Id and Name match
	''' ignoring case; "a1"/"Cash" equals "A1"/"CASH", but a Total never equals a plain DesignNode.
	''' </summary>
	Public Overrides Function Equals(obj As Object) As Boolean
		If obj Is Nothing OrElse Not Me.[GetType]().Equals(obj.GetType()) Then
			Return False
		Else
			Dim d As DesignNode = DirectCast(obj, DesignNode)
			Return (Id.ToUpperInvariant() = d.Id.ToUpperInvariant()) AndAlso (Name.ToUpperInvariant() = d.Name.ToUpperInvariant())
		End If
	End Function

	''' <summary>
	''' Returns False when either argument is Nothing, even when both are, and otherwise uses the
	''' instance Equals.
	''' </summary>
	Public Overloads Shared Function Equals(a As Object, b As Object) As Boolean
		If b Is Nothing OrElse a Is Nothing OrElse Not a.[GetType]().Equals(b.GetType()) Then
			Return False
		Else
			Return DirectCast(a, DesignNode).Equals(DirectCast(b, DesignNode))
		End If
	End Function


	''' <summary>
	''' Hashes the upper-cased Id and Name joined together, in line with Equals; when both are empty
	''' the result is 0.
	''' </summary>
	Public Overrides Function GetHashCode() As System.Int32
		Dim hashCode As System.Int32 = 0
		Dim hash As New System.Text.StringBuilder()
		hash.Append(Me.Id.ToUpperInvariant())
		hash.Append(Me.Name.ToUpperInvariant())
		If hash.ToString() <> "" Then
			hashCode = hash.ToString().GetHashCode()
		End If
		Return hashCode
	End Function


	''' <summary>
	''' Nothing sorts before any node, and nodes are ordered by Name only, ignoring case under the
	''' current culture, so nodes with the same name compare as 0 even if their Ids differ.
	''' </summary>
	Public Overloads Shared Function Compare(a As DesignNode, b As DesignNode) As Integer
		If a Is Nothing Then

			If b Is Nothing Then
				Return 0
			Else
				Return -1
			End If

		ElseIf b Is Nothing Then
			Return 1
		End If

		Return [String].Compare(a.Name, b.Name, StringComparison.CurrentCultureIgnoreCase)
	End Function

	''' <summary>
	''' If the left operand is Nothing, = returns True only when the right one is Nothing too,
	''' and &lt;&gt; returns the opposite.
	''' </summary>
	Public Overloads Shared Operator =(objA As DesignNode, objB As DesignNode) As Boolean
		If objA Is Nothing Then
			Return objB Is Nothing
		End If

		' Equals compares type, Id and Name, so two separate instances of the same node compare as
		' equal.
		Return objA.Equals(objB)
	End Operator

	Public Overloads Shared Operator <>(objA As DesignNode, objB As DesignNode) As Boolean
		If objA Is Nothing Then
			Return objB IsNot Nothing
		End If

		Return Not objA.Equals(objB)
	End Operator


	''' <summary>
	''' Sorting a list of nodes orders them by Name through Compare.
	''' </summary>
	Public Function CompareTo(other As DesignNode) As Integer Implements IComparable(Of DesignNode).CompareTo

		Return DesignNode.Compare(Me, other)

	End Function


#End Region

End Class
