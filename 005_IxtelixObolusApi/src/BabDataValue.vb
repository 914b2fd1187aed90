' Wraps one row of the kos_bab table as a COM-visible entity that holds the amounts for one cell
' of a Bab design, identified by BabId, a vertical row node and a horizontal column node. The row
' and column nodes are looked up in the Bab's design on first access and cached. Assigning them
' checks orientation and subtype, writes the id fields and derives Type through SetType. Amounts
' live in 18 monthly, 6 quarterly and 3 semester fields plus a total, and are reached only by name
' through the private GetValue/SetValue pairs behind the public Value indexer. Setting any period
' above Month18 writes that field and then spreads the same amount evenly over its months.
' Equality, hashing and ordering all use BabId, RowId and ColumnId, the three fields flagged as
' primary key.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Ixtelix.Data
Imports System.ComponentModel.DataAnnotations
Imports Ixtelix.Extensions.GlobalNumberExtensions
Imports Ixtelix.Formulas
Imports Ixtelix.Obolus.Dal

''' <summary>
''' COM clients see the class only through IBabDataValue as its default interface, because no class
''' interface is generated. The metadata attribute binds it to the kos_bab table and the BabData
''' data table, with OverwriteChanges as the conflict option and filtering done on the server. Every
''' plain property below keeps its value in the underlying row through GetRowValue and SetRowValue,
''' keyed by the property's own name.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IBabDataValue))>
<Guid("2C7B4315-04AA-444F-AFFA-51E2A5168EB8")>
<DisplayName("BAB-Daten")>
<Description("Tabelle: kos_bab")>
<Ixtelix.Data.GridEditableAttribute(False)>
<Ixtelix.Data.EntityClassMetadataAttribute(TableName:="kos_bab", DataTableName:="BabData", ConflictOption:=System.Data.ConflictOption.OverwriteChanges, FilteringOnServer:=True)>
Public Class BabDataValue
    Inherits DataRowObject(Of Application)
    Implements IBabDataValue, IComparable(Of BabDataValue)

#Region "Plain Properties"

    ''' <summary>
    ''' Read-only here: no member of this class writes kbab_key, so its value comes only from the
    ''' stored row. An empty string is the fallback.
    ''' </summary>
    <DisplayName("Key")>
    <Description("Feld: kbab_key. 1_16_1_uml37_9215_4")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_key", Usage:=Usage.All, MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Key As String Implements IBabDataValue.Key
        Get
            Return GetRowValue(Of String)(NameOf(Key), "")
        End Get
    End Property

    ''' <summary>
    ''' Mapped to kbab_kar and flagged as a primary-key part. It holds the Id of the row node, and
    ''' the Row setter keeps it in step with the cached _row. Equals, GetHashCode and Compare treat
    ''' it without regard to case.
    ''' </summary>
    <DisplayName("Kostenart")>
    <Description("Feld: kbab_kar. 3000")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_kar", Usage:=Usage.All, MaxLength:=20, IsPrimaryKey:=True, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public Property RowId As String Implements IBabDataValue.RowId
        Get
            Return GetRowValue(Of String)(NameOf(RowId), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(RowId), value)
        End Set
    End Property

    ''' <summary>
    ''' The second string key part, mapped to kbab_ColumnId. The Column setter writes the column
    ''' node's Id here, and the Column getter reads it back to find the node in the design's
    ''' Columns.
    ''' </summary>
    <DisplayName("Spalten Id")>
    <Description("Feld: kbab_ColumnId")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_ColumnId", Usage:=Usage.All, MaxLength:=20, IsPrimaryKey:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public Property ColumnId As String Implements IBabDataValue.ColumnId
        Get
            Return GetRowValue(Of String)(NameOf(ColumnId), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(ColumnId), value)
        End Set
    End Property

    ''' <summary>
    ''' Hidden from grids, filters and search. BabIdObj maps to the same kbab_umltit field and is
    ''' the visible face of this key. Bab and BabIdObj both use this number to find the owning Bab.
    ''' </summary>
    <DisplayName("BabId")>
    <Description("Feld: kbab_umltit. BAB Vorlage Nr. (def_vts.dvts_vts)")>
    <Display(AutoGenerateField:=False, AutoGenerateFilter:=False)>
    <EntityMemberMetadata(FieldName:="kbab_umltit", Usage:=Usage.All, NoSearch:=True, NoFilter:=True, IsPrimaryKey:=True, IsUnique:=True, IsForeignKey:=True, PkTableName:="def_vts", PkFieldName:="dvts_vts")>
    <Editable(False)>
    <Browsable(False)>
    Public Property BabId As Integer Implements IBabDataValue.BabId
        Get
            Return GetRowValue(Of Integer)(NameOf(BabId))
        End Get
        Set(value As Integer)
            SetRowValue(Of Integer)(NameOf(BabId), value, NameOf(BabIdObj))
        End Set
    End Property

    ''' <summary>
    ''' Browsable counterpart of BabId on the same field. It returns the related Bab object rather
    ''' than the number.
    ''' </summary>
    <DisplayName("BabId")>
    <Description("Feld: kbab_umltit. BAB Vorlage Nr. (def_vts.dvts_vts)")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_umltit", Usage:=Usage.All, NoSearch:=True, IsPrimaryKey:=True, IsUnique:=True, IsForeignKey:=True, PkTableName:="def_vts", PkFieldName:="dvts_vts")>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property BabIdObj As Bab
        Get
            ' The related object is looked up once and stored with SetRelObject. If the lookup
            ' finds nothing, the slot stays empty, and every later read searches again.
            Dim obj = GetRelObject(Of Bab)(NameOf(BabIdObj))
            If obj Is Nothing Then
                ' Without a Manager there is no Babs collection to search, so the property returns
                ' Nothing instead of failing.
                If Manager Is Nothing Then
                    Return Nothing
                End If
                ' Searches Manager.Babs for an item whose Id property equals BabId. The getter
                ' then re-reads the slot, so it returns whatever was stored, or Nothing when no
                ' item matched.
                SetRelObject(NameOf(BabIdObj), Manager.Babs.FindItem(NameOf(Bab.Id), BabId))
            End If
            Return GetRelObject(Of Bab)(NameOf(BabIdObj))
        End Get
    End Property

    <DisplayName("Stufe in Formula 1")>
    <Description("Feld: kbab_level. 999")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_level", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Level As Integer Implements IBabDataValue.Level
        Get
            Return GetRowValue(Of Integer)(NameOf(Level), 0)
        End Get
        Set(value As Integer)
            SetRowValue(Of Integer)(NameOf(Level), value)
        End Set
    End Property

    ''' <summary>
    ''' The fallback is a fixed date literal. A row with no stored timestamp therefore reads as that
    ''' date and never as DateTime.MinValue.
    ''' </summary>
    <DisplayName("Timestamp")>
    <Description("Feld: kbab_tst")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_tst", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Timestamp As DateTime Implements IBabDataValue.Timestamp
        Get
            Return GetRowValue(Of DateTime)(NameOf(Timestamp), #1/1/1900#)
        End Get
        Set(value As DateTime)
            SetRowValue(Of DateTime)(NameOf(Timestamp), value)
        End Set
    End Property

    ''' <summary>
    ''' Written only by the Column setter when the column node is a CostCenter. Its value is then
    ''' the node's Id.
    ''' </summary>
    <DisplayName("Kostenstelle")>
    <Description("Feld: kbab_kst. 9215")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_kst", Usage:=Usage.All, MaxLength:=20, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Friend Property kst As String
        Get
            Return GetRowValue(Of String)(NameOf(kst), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(kst), value)
        End Set
    End Property

    ''' <summary>
    ''' Written only by the Column setter for a ProfitCenter column node. A value left from an
    ''' earlier CostCenter column is not cleared, and the same holds the other way round for kst.
    ''' </summary>
    <DisplayName("Kostenträger")>
    <Description("Feld: kbab_ktr. -")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_ktr", Usage:=Usage.All, MaxLength:=20, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Friend Property ktr As String
        Get
            Return GetRowValue(Of String)(NameOf(ktr), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(ktr), value)
        End Set
    End Property

    ''' <summary>
    ''' The Column setter writes the column node's Id here for the CostCenter, ProfitCenter, Group,
    ''' RawBooking and Total subtypes.
    ''' </summary>
    <DisplayName("Kar/Uml/Tot")>
    <Description("Feld: kbab_kbb1. tot2")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_kbb1", Usage:=Usage.All, MaxLength:=20, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Friend Property kbb1 As String
        Get
            Return GetRowValue(Of String)(NameOf(kbb1), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(kbb1), value)
        End Set
    End Property

    ''' <summary>
    ''' Holds the text that DesignNode.ConvertSubType returns for a node's subtype. Only SetType
    ''' writes it, and SetType compares it against "uml" and "tot" without regard to case.
    ''' </summary>
    <DisplayName("Typ")>
    <Description("Feld: kbab_typ. kst")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_typ", Usage:=Usage.All, MaxLength:=20, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Friend Property Type As String
        Get
            Return GetRowValue(Of String)(NameOf(Type), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(Type), value)
        End Set
    End Property

    ''' <summary>
    ''' Gets the column node's Id for both CostCenter and ProfitCenter columns, so it holds
    ''' whichever of kst or ktr was last written.
    ''' </summary>
    <DisplayName("redundanter Wert Kst/Ktr")>
    <Description("Feld: kbab_kstktr. 9215")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_kstktr", Usage:=Usage.All, MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Private Property kstktr As String
        Get
            Return GetRowValue(Of String)(NameOf(kstktr), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(kstktr), value)
        End Set
    End Property

    <DisplayName("Typ für Umlagen")>
    <Description("Feld: kbab_umltyp. 1=Uml  2=DB-Rechnung")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_umltyp", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property umltyp As Integer
        Get
            Return GetRowValue(Of Integer)(NameOf(umltyp), 0)
        End Get
        Set(value As Integer)
            SetRowValue(Of Integer)(NameOf(umltyp), value)
        End Set
    End Property

    <DisplayName("ID für Umlagen")>
    <Description("Feld: kbab_umlid. P0003")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_umlid", Usage:=Usage.All, MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Private Property UmlTotId As String
        Get
            Return GetRowValue(Of String)(NameOf(UmlTotId), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(UmlTotId), value)
        End Set
    End Property

    <DisplayName("Teilkey einer KstKtr")>
    <Description("Feld: kbab_kbb. 16_1_4_8001   //  16_1_4_tot2")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_kbb", Usage:=Usage.All, MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Private Property kbb As String
        Get
            Return GetRowValue(Of String)(NameOf(kbb), "")
        End Get
        Set(value As String)
            SetRowValue(Of String)(NameOf(kbb), value)
        End Set
    End Property

    ''' <summary>
    ''' First of the 18 monthly amount fields, Month01 to Month18. Each one is reached only through
    ''' the name dispatch in GetValue and SetValue and falls back to 0.
    ''' </summary>
    <DisplayName("Monat 1")>
    <Description("Feld: kbab_per1")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per1", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month01 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month01), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month01), value)
        End Set
    End Property

    <DisplayName("Monat 2")>
    <Description("Feld: kbab_per2")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per2", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month02 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month02), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month02), value)
        End Set
    End Property

    <DisplayName("Monat 3")>
    <Description("Feld: kbab_per3")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per3", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month03 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month03), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month03), value)
        End Set
    End Property

    <DisplayName("Monat 4")>
    <Description("Feld: kbab_per4")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per4", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month04 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month04), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month04), value)
        End Set
    End Property

    <DisplayName("Monat 5")>
    <Description("Feld: kbab_per5")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per5", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month05 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month05), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month05), value)
        End Set
    End Property

    <DisplayName("Monat 6")>
    <Description("Feld: kbab_per6")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per6", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month06 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month06), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month06), value)
        End Set
    End Property

    <DisplayName("Monat 7")>
    <Description("Feld: kbab_per7")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per7", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month07 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month07), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month07), value)
        End Set
    End Property

    <DisplayName("Monat 8")>
    <Description("Feld: kbab_per8")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per8", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month08 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month08), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month08), value)
        End Set
    End Property

    <DisplayName("Monat 9")>
    <Description("Feld: kbab_per9")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per9", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month09 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month09), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month09), value)
        End Set
    End Property

    <DisplayName("Monat 10")>
    <Description("Feld: kbab_per10")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per10", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month10 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month10), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month10), value)
        End Set
    End Property

    <DisplayName("Monat 11")>
    <Description("Feld: kbab_per11")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per11", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month11 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month11), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month11), value)
        End Set
    End Property

    <DisplayName("Monat 12")>
    <Description("Feld: kbab_per12")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per12", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month12 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month12), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month12), value)
        End Set
    End Property

    <DisplayName("Monat 13")>
    <Description("Feld: kbab_per13")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per13", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month13 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month13), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month13), value)
        End Set
    End Property

    <DisplayName("Monat 14")>
    <Description("Feld: kbab_per14")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per14", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month14 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month14), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month14), value)
        End Set
    End Property

    <DisplayName("Monat 15")>
    <Description("Feld: kbab_per15")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per15", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month15 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month15), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month15), value)
        End Set
    End Property

    <DisplayName("Monat 16")>
    <Description("Feld: kbab_per16")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per16", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month16 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month16), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month16), value)
        End Set
    End Property

    <DisplayName("Monat 17")>
    <Description("Feld: kbab_per17")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per17", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month17 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month17), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month17), value)
        End Set
    End Property

    <DisplayName("Monat 18")>
    <Description("Feld: kbab_per18")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_per18", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Month18 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Month18), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Month18), value)
        End Set
    End Property

    ''' <summary>
    ''' First of the 6 quarter fields. Writing a quarter through SetValue also spreads its amount
    ''' over its three months. Reading a quarter returns only this stored field, never a sum of the
    ''' months.
    ''' </summary>
    <DisplayName("Quartal 1")>
    <Description("Feld: kbab_qua1")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_qua1", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Quarter1 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Quarter1), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Quarter1), value)
        End Set
    End Property

    <DisplayName("Quartal 2")>
    <Description("Feld: kbab_qua2")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_qua2", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Quarter2 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Quarter2), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Quarter2), value)
        End Set
    End Property

    <DisplayName("Quartal 3")>
    <Description("Feld: kbab_qua3")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_qua3", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Quarter3 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Quarter3), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Quarter3), value)
        End Set
    End Property

    <DisplayName("Quartal 4")>
    <Description("Feld: kbab_qua4")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_qua4", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Quarter4 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Quarter4), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Quarter4), value)
        End Set
    End Property

    <DisplayName("Quartal 5")>
    <Description("Feld: kbab_qua5")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_qua5", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Quarter5 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Quarter5), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Quarter5), value)
        End Set
    End Property

    <DisplayName("Quartal 6")>
    <Description("Feld: kbab_qua6")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_qua6", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Quarter6 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Quarter6), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Quarter6), value)
        End Set
    End Property

    ''' <summary>
    ''' First of the 3 semester fields. Each semester covers two quarter groups in PeriodGroups, so
    ''' setting it writes six month fields and leaves the two quarter fields unchanged.
    ''' </summary>
    <DisplayName("Semester 1")>
    <Description("Feld: kbab_sem1")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_sem1", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Semester1 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Semester1), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Semester1), value)
        End Set
    End Property

    <DisplayName("Semester 2")>
    <Description("Feld: kbab_sem2")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_sem2", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Semester2 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Semester2), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Semester2), value)
        End Set
    End Property

    <DisplayName("Semester 3")>
    <Description("Feld: kbab_sem3")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_sem3", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Semester3 As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Semester3), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Semester3), value)
        End Set
    End Property

    ''' <summary>
    ''' Backs Periods.Year. Setting it through SetValue also divides the amount over the monthly
    ''' periods of the selected business year.
    ''' </summary>
    <DisplayName("Total")>
    <Description("Feld: kbab_tot. 35043.35")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kbab_tot", Usage:=Usage.All)>
    <Editable(True)>
    <Browsable(True)>
    Private Property Year As Double
        Get
            Return GetRowValue(Of Double)(NameOf(Year), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Year), value)
        End Set
    End Property

#End Region

#Region "Plain Reference Properties (DANGEROUS)"

    ''' <summary>
    ''' Kept for the IBabDataValue contract and returns the same object as Manager. It is hidden
    ''' from grids and marked obsolete.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbNewLine & "Please use the ""Manager"" property from now on!")>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application As Application Implements IBabDataValue.Application
        Get
            Return Manager
        End Get
    End Property

    ''' <summary>
    ''' Exposes the instance itself as a browsable, read-only property.
    ''' </summary>
    <Browsable(True)>
    <[ReadOnly](True)>
    Public ReadOnly Property Myself As BabDataValue
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "Private computed Properties"

    ''' <summary>
    ''' Cache for the row node. It is filled by the Row getter on first use, or directly by the Row
    ''' setter. Writing RowId alone leaves a cached node in place.
    ''' </summary>
    Private _row As DesignNode
    ''' <summary>
    ''' Cache for the column node, kept by the same rules as _row but tied to ColumnId.
    ''' </summary>
    Private _column As DesignNode

    ''' <summary>
    ''' Looks the Bab up on every access, with no caching. Unlike BabIdObj, it does not check
    ''' Manager first. Row, Column, GetValue and SetValue all go through this property.
    ''' </summary>
    Public ReadOnly Property Bab As Bab Implements IBabDataValue.Bab
        Get
            Return Manager.Babs.FindById(BabId)
        End Get
    End Property

    ''' <summary>
    ''' A row must be a Vertical node whose subtype is not None, CostCenter, ProfitCenter or
    ''' RawBooking. Assigning one keeps RowId, the cache and Type consistent.
    ''' </summary>
    Public Property Row As DesignNode Implements IBabDataValue.Row
        Get
            ' The lookup runs only when both the Bab and its design exist and nothing is cached
            ' yet. Otherwise the getter returns the cache as it stands, which may be Nothing.
            If Bab Is Nothing = False AndAlso Bab.Design Is Nothing = False Then
                If _row Is Nothing Then
                    _row = Bab.Design.Rows.ItemById(RowId)
                End If
            End If
            Return _row
        End Get
        Set(value As DesignNode)
            If value Is Nothing Then
                Throw New ArgumentException("""Row"" darf nicht auf ""Nothing"" gesetzt werden!", "value")
            End If

            ' Reads the getter, which may load the cache first, and compares with DesignNode's =
            ' operator. When the nodes are equal, the setter skips validation, SetType and the
            ' change notification.
            If Row = value Then
                Return
            End If

            If value.Orientation <> Orientation.Vertical Then
                Throw New ArgumentException("Die ""Orientation"" muss auf ""Vertical"" gesetzt sein!", "value")
            End If

            ' Each rejected subtype throws its own ArgumentException before anything is written,
            ' so a failed assignment leaves RowId, _row and Type untouched.
            If value.SubType = DesignNodeSubTypes.None Then
                Throw New ArgumentException("""Row"" hat keinen ""SubType""!", "value")
            End If

            If value.SubType = DesignNodeSubTypes.CostCenter Then
                Throw New ArgumentException("""Row"" hat den falschen ""SubType""!", "value")
            End If

            If value.SubType = DesignNodeSubTypes.ProfitCenter Then
                Throw New ArgumentException("""Row"" hat den falschen ""SubType""!", "value")
            End If

            If value.SubType = DesignNodeSubTypes.RawBooking Then
                Throw New ArgumentException("""Row"" hat den falschen ""SubType""!", "value")
            End If

            ' RowId is written before the cache so that a later getter lookup finds the same node.
            ' SetType runs last because it reads the already stored Type.
            RowId = value.Id
            _row = value
            SetType(value)

            ' Only the Row change is announced here. RowId and Type are written through
            ' SetRowValue and not announced by this setter.
            OnPropertyChanged(NameOf(Row))
        End Set
    End Property

    ''' <summary>
    ''' A column must be a Horizontal node whose subtype is not None, CostType, PerformanceData or
    ''' Distribution. Assigning one also fills the kst/ktr/kbb1 family according to its subtype.
    ''' </summary>
    Public Property Column As DesignNode Implements IBabDataValue.Column
        Get
            If Bab Is Nothing = False AndAlso Bab.Design Is Nothing = False Then
                If _column Is Nothing Then
                    _column = Bab.Design.Columns.ItemById(ColumnId)
                End If
            End If
            Return _column
        End Get
        Set(value As DesignNode)
            If value Is Nothing Then
                Throw New ArgumentException("""Column"" darf nicht auf ""Nothing"" gesetzt werden!", "value")
            End If

            ' Same equality shortcut as in the Row setter. An equal node causes no validation,
            ' field writes or notification.
            If Column = value Then
                Return
            End If

            If value.Orientation <> Orientation.Horizontal Then
                Throw New ArgumentException("Die ""Orientation"" muss auf ""Horizontal"" gesetzt sein!", "value")
            End If

            ' Every check throws before any field changes, so a rejected column leaves the
            ' previous ids in place.
            If value.SubType = DesignNodeSubTypes.None Then
                Throw New ArgumentException("""Column"" hat keinen ""SubType""!", "value")
            End If

            If value.SubType = DesignNodeSubTypes.CostType Then
                Throw New ArgumentException("""Column"" hat den falschen ""SubType""!", "value")
            End If

            If value.SubType = DesignNodeSubTypes.PerformanceData Then
                Throw New ArgumentException("""Column"" hat den falschen ""SubType""!", "value")
            End If

            If value.SubType = DesignNodeSubTypes.Distribution Then
                Throw New ArgumentException("""Column"" hat den falschen ""SubType""!", "value")
            End If

            ColumnId = value.Id
            _column = value

            ' For example, a CostCenter node with Id "A1" sets kst, kstktr and kbb1 to "A1", and
            ' ktr keeps its old value. Any other accepted subtype not listed here writes none of
            ' these fields.
            Select Case value.SubType
                Case DesignNodeSubTypes.CostCenter
                    kst = value.Id
                    kstktr = value.Id
                    kbb1 = value.Id
                Case DesignNodeSubTypes.ProfitCenter
                    ktr = value.Id
                    kstktr = value.Id
                    kbb1 = value.Id
                Case DesignNodeSubTypes.Group, DesignNodeSubTypes.RawBooking, DesignNodeSubTypes.Total
                    kbb1 = value.Id
            End Select

            ' Because Distribution is rejected above, a column never takes the Distribution branch
            ' of SetType, which always overwrites Type.
            SetType(value)

            OnPropertyChanged(NameOf(Column))
        End Set
    End Property

    ''' <summary>
    ''' Indexed by a Periods value, which may combine several periods of one kind. Reading sums the
    ''' stored fields and writing splits the amount evenly, as GetValue and SetValue describe.
    ''' </summary>
    Public Property Value(period As Periods) As Double Implements IBabDataValue.Value
        Get
            Return GetValue(period)
        End Get
        Set(value As Double)
            SetValue(period, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the value stored under the name NewKbb, with no fallback argument given.
    ''' </summary>
    Private ReadOnly Property NewKbb As String
        Get
            Return GetRowValue(Of String)(NameOf(NewKbb))
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Validates the period combination, then sums the stored field of each single period that
    ''' ToArray yields. For example, Month01 = 100 and Month02 = 50 give 150 for Month01 Or Month02.
    ''' </summary>
    Private Function GetValue(ByVal period As Periods) As Double
        If period = Periods.None Then
            Throw New ArgumentException("Es wurde keine Periode übergeben.", NameOf(period))
        End If

        ' CheckPeriods rejects combinations that mix kinds, such as a month together with a
        ' quarter, so the sum always adds like with like.
        If period.CheckPeriods = False Then
            Throw New ArgumentException("Es dürfen keine gemischten Perioden übergeben werden! Das heisst es dürfen immer nur Monate oder Quartale usw. übergeben werden.", NameOf(period))
        End If

        ' Both the Bab and its design are needed because the business year check below reaches the
        ' Manager through Bab.Design.
        If Bab Is Nothing Then
            Throw New InvalidOperationException("Bab ist nicht instanziert, Wert kann nicht abgerufen werden.")
        End If

        If Bab.Design Is Nothing Then
            Throw New InvalidOperationException("Design ist nicht instanziert, Wert kann nicht abgerufen werden.")
        End If

        ' Delegates the check of whether the requested periods fit the selected business year.
        ' Whatever it rejects stops the read before any field is touched.
        Bab.Design.Manager.SelectedBusinessYear.CheckOfBusinessYearPeriods(period)

        Dim sum As Double = 0

        For Each v As Periods In period.ToArray
            sum += GetValue(v.ToString)
        Next

        Return sum
    End Function

    ''' <summary>
    ''' Maps a period's enum name to its field. A null or empty name, or a name with no matching
    ''' field, yields 0 instead of an exception.
    ''' </summary>
    Private Function GetValue(ByVal prpName As String) As Double
        If prpName Is Nothing OrElse String.IsNullOrEmpty(prpName) Then
            Return 0
        End If

        Select Case prpName
            Case Periods.Month01.ToString
                Return Month01
            Case Periods.Month02.ToString
                Return Month02
            Case Periods.Month03.ToString
                Return Month03
            Case Periods.Month04.ToString
                Return Month04
            Case Periods.Month05.ToString
                Return Month05
            Case Periods.Month06.ToString
                Return Month06
            Case Periods.Month07.ToString
                Return Month07
            Case Periods.Month08.ToString
                Return Month08
            Case Periods.Month09.ToString
                Return Month09
            Case Periods.Month10.ToString
                Return Month10
            Case Periods.Month11.ToString
                Return Month11
            Case Periods.Month12.ToString
                Return Month12
            Case Periods.Month13.ToString
                Return Month13
            Case Periods.Month14.ToString
                Return Month14
            Case Periods.Month15.ToString
                Return Month15
            Case Periods.Month16.ToString
                Return Month16
            Case Periods.Month17.ToString
                Return Month17
            Case Periods.Month18.ToString
                Return Month18
            Case Periods.Quarter1.ToString
                Return Quarter1
            Case Periods.Quarter2.ToString
                Return Quarter2
            Case Periods.Quarter3.ToString
                Return Quarter3
            Case Periods.Quarter4.ToString
                Return Quarter4
            Case Periods.Quarter5.ToString
                Return Quarter5
            Case Periods.Quarter6.ToString
                Return Quarter6
            Case Periods.Semester1.ToString
                Return Semester1
            Case Periods.Semester2.ToString
                Return Semester2
            Case Periods.Semester3.ToString
                Return Semester3
            Case Periods.Year.ToString
                Return Year
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Writes an amount for one or more periods of the same kind. The amount is split evenly across
    ''' them, and every period above Month18 also pushes its share down to its months through
    ''' SetMonthlyValues.
    ''' </summary>
    Private Sub SetValue(ByVal period As Periods, ByVal value As Double)
        If period = Periods.None Then
            Throw New ArgumentException("Es wurde keine Periode übergeben.", NameOf(period))
        End If

        If period.CheckPeriods = False Then
            Throw New ArgumentException("Es dürfen keine gemischten Perioden übergeben werden! Das heisst es dürfen immer nur Monate oder Quartale usw. übergeben werden.", NameOf(period))
        End If

        If Bab Is Nothing Then
            Throw New InvalidOperationException("Bab ist nicht instanziert, Wert kann nicht gespeichert werden.")
        End If

        If Bab.Design Is Nothing Then
            Throw New InvalidOperationException("Design ist nicht instanziert, Wert kann nicht gespeichert werden.")
        End If

        Bab.Design.Manager.SelectedBusinessYear.CheckOfBusinessYearPeriods(period)

        ' ToArray is called once so that the divisor and the loop use the same list of periods.
        Dim tmp() As Periods = period.ToArray
        Dim periodCount As Integer = tmp.Length

        For Each v As Periods In tmp
            ' For example, 300 for Month01 Or Month02 Or Month03 gives three periods, and each
            ' month field is set to 100.
            SetValue(v.ToString, value / periodCount)

            ' Relies on every enum value above Month18 being an aggregate. For example, Quarter1 =
            ' 300 stores 300 in Quarter1 and then calls SetValue for the months of
            ' PeriodGroups.Quarter1, which sets each of the three months to 100.
            If v > Periods.Month18 Then
                SetMonthlyValues(v, value / periodCount)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlike the reading overload, an empty or unknown name throws, so a misspelt period cannot be
    ''' dropped silently on write.
    ''' </summary>
    Private Sub SetValue(ByVal prpName As String, ByVal value As Double)
        If String.IsNullOrWhiteSpace(prpName) Then
            Throw New ArgumentException("Property-Name darf nicht leer sein!", NameOf(prpName))
        End If

        Select Case prpName
            Case Periods.Month01.ToString
                Month01 = value
            Case Periods.Month02.ToString
                Month02 = value
            Case Periods.Month03.ToString
                Month03 = value
            Case Periods.Month04.ToString
                Month04 = value
            Case Periods.Month05.ToString
                Month05 = value
            Case Periods.Month06.ToString
                Month06 = value
            Case Periods.Month07.ToString
                Month07 = value
            Case Periods.Month08.ToString
                Month08 = value
            Case Periods.Month09.ToString
                Month09 = value
            Case Periods.Month10.ToString
                Month10 = value
            Case Periods.Month11.ToString
                Month11 = value
            Case Periods.Month12.ToString
                Month12 = value
            Case Periods.Month13.ToString
                Month13 = value
            Case Periods.Month14.ToString
                Month14 = value
            Case Periods.Month15.ToString
                Month15 = value
            Case Periods.Month16.ToString
                Month16 = value
            Case Periods.Month17.ToString
                Month17 = value
            Case Periods.Month18.ToString
                Month18 = value
            Case Periods.Quarter1.ToString
                Quarter1 = value
            Case Periods.Quarter2.ToString
                Quarter2 = value
            Case Periods.Quarter3.ToString
                Quarter3 = value
            Case Periods.Quarter4.ToString
                Quarter4 = value
            Case Periods.Quarter5.ToString
                Quarter5 = value
            Case Periods.Quarter6.ToString
                Quarter6 = value
            Case Periods.Semester1.ToString
                Semester1 = value
            Case Periods.Semester2.ToString
                Semester2 = value
            Case Periods.Semester3.ToString
                Semester3 = value
            Case Periods.Year.ToString
                Year = value
            Case Else
                Throw New ArgumentException("Property-Name konnte nicht gefunden werden!", NameOf(prpName))
        End Select
    End Sub

    ''' <summary>
    ''' Each member is the bitwise Or of the Periods flags for the months it covers.
    ''' SetMonthlyValues can then pass a whole group back to SetValue as one Periods value.
    ''' Semesters and the year are built from the quarter groups.
    ''' </summary>
    Private Enum PeriodGroups
        Quarter1 = Periods.Month01 Or Periods.Month02 Or Periods.Month03
        Quarter2 = Periods.Month04 Or Periods.Month05 Or Periods.Month06
        Quarter3 = Periods.Month07 Or Periods.Month08 Or Periods.Month09
        Quarter4 = Periods.Month10 Or Periods.Month11 Or Periods.Month12
        Quarter5 = Periods.Month13 Or Periods.Month14 Or Periods.Month15
        Quarter6 = Periods.Month16 Or Periods.Month17 Or Periods.Month18
        Semester1 = PeriodGroups.Quarter1 Or PeriodGroups.Quarter2
        Semester2 = PeriodGroups.Quarter3 Or PeriodGroups.Quarter4
        Semester3 = PeriodGroups.Quarter5 Or PeriodGroups.Quarter6
        ''' <summary>
        ''' Combines all three semesters, so it holds every month flag from Month01 to Month18.
        ''' </summary>
        Year = Semester1 Or Semester2 Or Semester3
    End Enum

    ''' <summary>
    ''' Translates one aggregate period into its month flags and re-enters SetValue. That call runs
    ''' the None, CheckPeriods and business year checks again for the month set and divides the
    ''' value by its number of months. Quarter fields are not written when a semester or the year is
    ''' set.
    ''' </summary>
    Private Sub SetMonthlyValues(ByVal period As Periods, ByVal value As Double)
        Select Case period
            Case Periods.Quarter1
                ' For example, Quarter2 with 90 becomes Month04 Or Month05 Or Month06, and each of
                ' those months is set to 30.
                SetValue(CType(PeriodGroups.Quarter1, Periods), value)
            Case Periods.Quarter2
                SetValue(CType(PeriodGroups.Quarter2, Periods), value)
            Case Periods.Quarter3
                SetValue(CType(PeriodGroups.Quarter3, Periods), value)
            Case Periods.Quarter4
                SetValue(CType(PeriodGroups.Quarter4, Periods), value)
            Case Periods.Quarter5
                SetValue(CType(PeriodGroups.Quarter5, Periods), value)
            Case Periods.Quarter6
                SetValue(CType(PeriodGroups.Quarter6, Periods), value)
            Case Periods.Semester1
                SetValue(CType(PeriodGroups.Semester1, Periods), value)
            Case Periods.Semester2
                SetValue(CType(PeriodGroups.Semester2, Periods), value)
            Case Periods.Semester3
                SetValue(CType(PeriodGroups.Semester3, Periods), value)
            ' Unlike the fixed groups above, the year is divided over the months that the selected
            ' business year reports as available for monthly periodicity. For example, 1200 over
            ' 12 available months sets each month to 100.
            Case Periods.Year
                Dim availPeriods As Periods

                If Bab Is Nothing AndAlso Bab.Design Is Nothing Then
                    availPeriods = CType(PeriodGroups.Year, Periods)
                Else
                    availPeriods = Bab.Design.Manager.SelectedBusinessYear.GetAvailablePeriods(Periodicity.Monthly)
                End If

                SetValue(availPeriods, value)
            Case Else
                ' Reached for any period above Month18 that is not a quarter, semester or year.
                ' The write of that period's own field has already happened by then.
                Throw New ArgumentException("Die übergebene Periode muss grösser als Monat sein!", NameOf(period))
        End Select
    End Sub

    ''' <summary>
    ''' Derives Type from the node's subtype when Type is empty. A distribution node always
    ''' overwrites it. A total node overwrites it unless Type is already "uml", any other node
    ''' unless Type is "uml" or "tot", compared without regard to case.
    ''' </summary>
    Private Sub SetType(ByVal node As DesignNode)
        ' For example, with Type "tot" and a CostCenter node, the Else branch keeps "tot". With
        ' Type "uml" and a Distribution node, Type is replaced by the converted subtype text.
        If Type Is Nothing OrElse String.IsNullOrEmpty(Type) Then
            Me.Type = DesignNode.ConvertSubType(node.SubType)
        Else
            ' Distribution nodes reach this branch only through the Row setter, because the Column
            ' setter rejects them.
            Select Case node.SubType
                Case DesignNodeSubTypes.Distribution
                    Me.Type = DesignNode.ConvertSubType(node.SubType)
                Case DesignNodeSubTypes.Total
                    If Type.ToUpperInvariant <> "uml".ToUpperInvariant Then
                        Me.Type = DesignNode.ConvertSubType(node.SubType)
                    End If
                Case Else
                    If Type.ToUpperInvariant <> "uml".ToUpperInvariant Then
                        If Type.ToUpperInvariant <> "tot".ToUpperInvariant Then
                            Me.Type = DesignNode.ConvertSubType(node.SubType)
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reports success without deleting any related data.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Reports success without saving any related data.
    ''' </summary>
    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns False without inspecting any field.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Builds "RowId : ColumnId" from the resolved nodes. It yields " : C1" when only the column
    ''' resolves, just the row's Id when only the row resolves, and an empty string when neither
    ''' does.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim text As String = ""
        If Row Is Nothing = False Then
            text += Row.Id
        End If
        If Column Is Nothing = False Then
            text += $" : {Column.Id}"
        End If
        Return text
    End Function

    ''' <summary>
    ''' Two objects are equal when they are of exactly the same runtime type, have the same BabId,
    ''' and have RowId and ColumnId equal after invariant upper-casing. For example, RowId "ab"
    ''' matches "AB".
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing OrElse Me.GetType.Equals(obj.GetType) = False Then
            Return False
        Else
            Dim val As BabDataValue = CType(obj, BabDataValue)

            If Me.BabId <> val.BabId Then Return False
            If Me.RowId.ToUpperInvariant <> val.RowId.ToUpperInvariant Then Return False
            If Me.ColumnId.ToUpperInvariant <> val.ColumnId.ToUpperInvariant Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Shared overload with the same rules as the instance Equals. It returns False when either
    ''' argument is Nothing, including when both are.
    ''' </summary>
    Public Shared Overloads Function Equals(a As Object, b As Object) As Boolean
        If b Is Nothing OrElse a Is Nothing OrElse a.GetType.Equals(b.GetType) = False Then
            Return False
        Else
            Dim val1 As BabDataValue = CType(a, BabDataValue)
            Dim val2 As BabDataValue = CType(b, BabDataValue)

            If val1.BabId <> val2.BabId Then Return False
            If val1.RowId.ToUpperInvariant <> val2.RowId.ToUpperInvariant Then Return False
            If val1.ColumnId.ToUpperInvariant <> val2.ColumnId.ToUpperInvariant Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Hashes the same three parts that Equals compares, upper-cased the same way, so equal objects
    ''' give equal codes. For example, BabId 7, RowId "ab" and ColumnId "c1" hash the string
    ''' "7ABC1".
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return (BabId.ToString(System.Globalization.CultureInfo.InvariantCulture) + RowId.ToUpperInvariant + ColumnId.ToUpperInvariant).GetHashCode
    End Function

    ''' <summary>
    ''' Orders by BabId, then RowId, then ColumnId, with Nothing sorting first. Strings are compared
    ''' with the current culture and without regard to case.
    ''' </summary>
    Public Shared Shadows Function Compare(a As BabDataValue, b As BabDataValue) As Integer
        ' If both are Nothing, they are equal.
        ' If just one is Nothing,
        '     then it is less than the other one.
        If a Is Nothing Then
            If b Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If b Is Nothing Then
                Return 1
            End If
        End If

        ' If both have values, compare the values. Return 
        ' the result. 
        Dim result As Integer = a.BabId.CompareTo(b.BabId)

        ' If the values are not equal
        ' then we already know which is greater.
        If result <> 0 Then
            Return result
        End If

        ' If the values are equal then compare 
        ' second comparison property.
        result = String.Compare(a.RowId, b.RowId, StringComparison.CurrentCultureIgnoreCase)

        If result <> 0 Then
            Return result
        End If

        ' If the values are equal then compare 
        ' third comparison property.
        result = String.Compare(a.ColumnId, b.ColumnId, StringComparison.CurrentCultureIgnoreCase)

        ' For example, two values with BabId 3 and RowId "r1" but ColumnIds "a" and "B" return a
        ' negative number, because case is ignored.
        Return result
    End Function

    ''' <summary>
    ''' Two Nothing references are equal. A non-Nothing left side defers to the instance Equals,
    ''' which returns False for a Nothing right side.
    ''' </summary>
    Public Shared Operator =(ByVal objA As BabDataValue, objB As BabDataValue) As Boolean
        If objA Is Nothing Then
            Return objB Is Nothing
        End If

        Return objA.Equals(objB)
    End Operator

    ''' <summary>
    ''' Exact negation of the = operator, including its handling of Nothing.
    ''' </summary>
    Public Shared Operator <>(ByVal objA As BabDataValue, objB As BabDataValue) As Boolean
        If objA Is Nothing Then
            Return objB IsNot Nothing
        End If

        Return objA.Equals(objB) = False
    End Operator

    ''' <summary>
    ''' Delegates to the shared Compare, so sorting a list of these objects follows the BabId,
    ''' RowId, ColumnId order and puts Nothing entries first.
    ''' </summary>
    Public Overloads Function CompareTo(other As BabDataValue) As Integer Implements IComparable(Of BabDataValue).CompareTo
        Return Compare(Me, other)
    End Function

End Class
