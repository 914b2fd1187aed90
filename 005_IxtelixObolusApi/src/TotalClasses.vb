' Defines two data-bound entities for COM and the designer: NumberRange, a typed row over the
' nrc_main table, and Total, a design node that adds total definitions and a formula. Both read
' and write their values through base-class row accessors keyed by the property name via NameOf.
' Total loads its definitions and formula collections lazily and keeps them in fields. Its
' SaveReferenceData override saves only the collections that were created, definitions before
' formulas, and stops at the first failure.
Imports System.ComponentModel

''' <summary>
''' Each property is tied to an nrc_main column through EntityMemberMetadataAttribute, with Id on
''' nrc_num as the primary key; the grid is marked not editable, FilteringOnServer is False, and
''' saves use ConflictOption.OverwriteChanges, so no concurrency check is made against the stored
''' row.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None),
System.Runtime.InteropServices.ComDefaultInterface(GetType(INumberRange))>
<System.Runtime.InteropServices.Guid("6CBA38DF-82D3-480A-9DE3-761EF30DF465")>
<DisplayName("Nummernkreise")>
<Description("Tabelle: nrc_main")>
<GridEditableAttribute(False)>
<EntityClassMetadata(DataTableName:="NumberRanges", TableName:="nrc_main", ConflictOption:=System.Data.ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class NumberRange : Inherits Data.DataRowObject(Of Application)
    Implements INumberRange

#Region "Public Properties"

    ''' <summary>
    ''' Key has no setter here, even though its metadata marks it Editable with up to 16 characters.
    ''' </summary>
    <DisplayName("Key")>
    <Description("Feld: nrc_key. 1_17_2")>
    <DataAnnotations.Display(Description:="1_17_2", AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <Ixtelix.Data.EntityMemberMetadataAttribute(FieldName:="nrc_key", Usage:=Data.Usage.All, MaxLength:=16)>
    <DataAnnotations.Editable(True)>
    <ComponentModel.Browsable(True)>
    Public ReadOnly Property Key() As String
        Get
            Return Me.GetRowValue(Of String)(NameOf(Key), "")
        End Get
    End Property

    ''' <summary>
    ''' Id is the primary key on nrc_num, read-only, and is also the INumberRange.Id that COM
    ''' clients see.
    ''' </summary>
    <DisplayName("Laufnummer")>
    <Description("Feld: nrc_num. 2")>
    <DataAnnotations.Display(Description:="2", AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <Ixtelix.Data.EntityMemberMetadataAttribute(FieldName:="nrc_num", Usage:=Data.Usage.All, IsPrimaryKey:=True, IsUnique:=True)>
    <DataAnnotations.Editable(True)>
    <ComponentModel.Browsable(True)>
    Public ReadOnly Property Id() As Integer Implements INumberRange.Id
        Get
            Return Me.GetRowValue(Of Integer)(NameOf(Id), 0)
        End Get
    End Property

    ''' <summary>
    ''' Setters hand the value straight to SetRowValue; this class does not trim it or check it
    ''' against the MaxLength of 50 (250 for Note).
    ''' </summary>
    <DisplayName("Bezeichnung")>
    <Description("Feld: nrc_bezeichnung. xyz")>
    <DataAnnotations.Display(Description:="xyz", AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <Ixtelix.Data.EntityMemberMetadataAttribute(FieldName:="nrc_bezeichnung", Usage:=Data.Usage.All, MaxLength:=50)>
    <DataAnnotations.Editable(True)>
    <ComponentModel.Browsable(True)>
    Public Property Description() As String
        Get
            Return Me.GetRowValue(Of String)(NameOf(Description), "")
        End Get
        Set(ByVal value As String)
            Me.SetRowValue(Of String)(NameOf(Description), value)
        End Set
    End Property

    <DisplayName("Bemerkung")>
    <Description("Feld: nrc_bemerkung. xyz")>
    <DataAnnotations.Display(Description:="xyz", AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <Ixtelix.Data.EntityMemberMetadataAttribute(FieldName:="nrc_bemerkung", Usage:=Data.Usage.All, MaxLength:=250)>
    <DataAnnotations.Editable(True)>
    <ComponentModel.Browsable(True)>
    Public Property Note() As String
        Get
            Return Me.GetRowValue(Of String)(NameOf(Note), "")
        End Get
        Set(ByVal value As String)
            Me.SetRowValue(Of String)(NameOf(Note), value)
        End Set
    End Property

    ''' <summary>
    ''' NumberFrom, NumberTo and NumberToUse are separate integer columns; nothing in this class
    ''' keeps NumberToUse between NumberFrom and NumberTo or advances it.
    ''' </summary>
    <DisplayName("Erster Wert")>
    <Description("Feld: nrc_erstwert. 10000")>
    <DataAnnotations.Display(Description:="10000", AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <Ixtelix.Data.EntityMemberMetadataAttribute(FieldName:="nrc_erstwert", Usage:=Data.Usage.All)>
    <DataAnnotations.Editable(True)>
    <ComponentModel.Browsable(True)>
    Public Property NumberFrom() As Integer
        Get
            Return Me.GetRowValue(Of Integer)(NameOf(NumberFrom), 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetRowValue(Of Integer)(NameOf(NumberFrom), value)
        End Set
    End Property

    <DisplayName("Letzter in Nr.Kreis verwendeter Wert")>
    <Description("Feld: nrc_letztwert. 99000")>
    <DataAnnotations.Display(Description:="99000", AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <Ixtelix.Data.EntityMemberMetadataAttribute(FieldName:="nrc_letztwert", Usage:=Data.Usage.All)>
    <DataAnnotations.Editable(True)>
    <ComponentModel.Browsable(True)>
    Public Property NumberTo() As Integer
        Get
            Return Me.GetRowValue(Of Integer)(NameOf(NumberTo), 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetRowValue(Of Integer)(NameOf(NumberTo), value)
        End Set
    End Property

    <DisplayName("Nr. kann verwendet werden")>
    <Description("Feld: nrc_naechsterwert. 12346")>
    <DataAnnotations.Display(Description:="12346", AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <Ixtelix.Data.EntityMemberMetadataAttribute(FieldName:="nrc_naechsterwert", Usage:=Data.Usage.All)>
    <DataAnnotations.Editable(True)>
    <ComponentModel.Browsable(True)>
    Public Property NumberToUse() As Integer
        Get
            Return Me.GetRowValue(Of Integer)(NameOf(NumberToUse), 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetRowValue(Of Integer)(NameOf(NumberToUse), value)
        End Set
    End Property

    ''' <summary>
    ''' Standard is held in an Integer column (0 or 1 per its description) and converted to a
    ''' Boolean on read and back on write through Application.ConvertBoolean, so the column stays
    ''' numeric.
    ''' </summary>
    <DisplayName("Standard")>
    <Description("Feld: nrc_primus. 0 oder 1 (1=Standard)")>
    <DataAnnotations.Display(Description:="0 oder 1 (1=Standard)", AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <Ixtelix.Data.EntityMemberMetadataAttribute(FieldName:="nrc_primus", Usage:=Data.Usage.All)>
    <DataAnnotations.Editable(True)>
    <ComponentModel.Browsable(True)>
    Public Property Standard() As Boolean Implements INumberRange.Standard
        Get
            Return Application.ConvertBoolean(Me.GetRowValue(Of Integer)(NameOf(Standard), 0))
        End Get
        Set(ByVal value As Boolean)
            Me.SetRowValue(Of Integer)(NameOf(Standard), Application.ConvertBoolean(value))
        End Set
    End Property

    ''' <summary>
    ''' Application only forwards to Manager; the Obsolete flag is False, so callers get a warning
    ''' rather than an error, and Shadows hides the base member of the same name.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbNewLine &
              "Please use the ""Manager"" property from now on!", False)>
    <ComponentModel.Browsable(False)>
    <ComponentModel.ReadOnly(True)>
    Public Shadows ReadOnly Property Application() As Application
        Get
            Return Me.Manager
        End Get
    End Property

    ''' <summary>
    ''' Returns this same instance, giving a bound grid or property view a read-only entry for the
    ''' whole object.
    ''' </summary>
    <ComponentModel.Browsable(True),
    ComponentModel.ReadOnly(True)>
    Public ReadOnly Property Myself() As NumberRange
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Gives a fixed English "Yes" or "No" from Standard, not a looked-up label.
    ''' </summary>
    Public ReadOnly Property StandartAsString() As String
        Get
            If Standard Then
                Return "Yes"
            Else
                Return "No"
            End If
        End Get
    End Property


#End Region

#Region "Overrides"


    ''' <summary>
    ''' Returns True with no work, so the base delete and save paths see success for reference data.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Returns True for every row, so values such as a NumberToUse outside NumberFrom to NumberTo
    ''' pass here.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        Return True
    End Function

#End Region


End Class

''' <summary>
''' <see cref="Account"/> <see cref="Total"/>: Definition for Calculating the Sum of a Account Number
''' <para>Summierungsdefinition für die Kontosumme.</para>
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None),
System.Runtime.InteropServices.ComDefaultInterface(GetType(ITotal)),
System.Runtime.InteropServices.Guid("9617C8A5-BA2E-4265-A7F6-26E7B45E6EB0")>
Public Class Total : Inherits Ixtelix.Obolus.Api.DesignNode
    Implements ITotal

    ''' <summary>
    ''' Cache for Definitions; it stays Nothing until that property is first read, and
    ''' SaveReferenceData skips it while Nothing.
    ''' </summary>
    Private _definition As Ixtelix.Obolus.Api.TotalDefinitions
    ''' <summary>
    ''' Cache for the collection behind Formula, created on its first read and likewise skipped by
    ''' SaveReferenceData while Nothing.
    ''' </summary>
    Private _formulas As Ixtelix.Obolus.Api.TotalFormulas

#Region "Construktor"

    ''' <summary>
    ''' Erstellt eine Instanz der Klasse <see cref="Total"/>.
    ''' </summary>
    Public Sub New(ByVal app As Ixtelix.Obolus.Api.Application, ByVal node As Ixtelix.Obolus.Api.DesignNode)
        ' Builds the total from an existing design node: its DataRow goes to the base with the
        ' application, then its view and hidden-node setting are carried over by SetView; node
        ' must not be Nothing, since its members are read at once.
        MyBase.New(node.DataRow, app)
        Me.SetView(node.View, node.HiddenInVisibleNodes)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' This and the following Overloads properties re-expose DesignNode values under ITotal for COM
    ''' clients; each getter and setter only forwards to MyBase, so storage and behavior stay in the
    ''' base class.
    ''' </summary>
    <ComponentModel.Browsable(True), ComponentModel.Category("Status")>
    Public Overloads Property EarningsOrCosts() As AccountCategory Implements ITotal.EarningsOrCosts
        Get
            Return MyBase.EarningsOrCosts
        End Get
        Set(ByVal value As AccountCategory)
            MyBase.EarningsOrCosts = value
        End Set
    End Property

    ''' <summary>
    ''' Distribution Method Type = Account Classification.
    ''' <para>Verteilmethode Typ = Klassifizierung Konto.</para>
    ''' </summary>
    <ComponentModel.Browsable(True),
    ComponentModel.Category("Others")>
    Public Overloads Property DistributionMethodType() As Integer Implements ITotal.DistributionMethodType
        Get
            Return MyBase.DistributionMethodType
        End Get
        Set(ByVal value As Integer)
            MyBase.DistributionMethodType = value
        End Set
    End Property

    ''' <summary>
    ''' Distribution KS1 - KS10.
    ''' <para>Verteilungs KSt 1 - KSt 10.</para>
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    <ComponentModel.Browsable(True),
    ComponentModel.Category("Others")>
    Public Overloads Property DistributionId() As String Implements ITotal.DistributionId
        Get
            Return MyBase.DistributionId
        End Get
        Set(ByVal value As String)
            MyBase.DistributionId = value
        End Set
    End Property

    ''' <value>Ja/Nein (0/1 bzw. true/false)</value>
    <ComponentModel.Browsable(True), ComponentModel.Category("Status")>
    Public Overloads Property IncludeTotalGroup() As Boolean Implements ITotal.IncludeTotalGroup
        Get
            Return MyBase.IncludeTotalGroup
        End Get
        Set(ByVal value As Boolean)
            MyBase.IncludeTotalGroup = value
        End Set
    End Property

    ''' <value>Ja/Nein (0/1 bzw. true/false)</value>
    <ComponentModel.Browsable(True), ComponentModel.Category("Status")>
    Public Overloads Property DischargeOfRow() As Boolean Implements ITotal.DischargeOfRow
        Get
            Return MyBase.DischargeOfRow
        End Get
        Set(ByVal value As Boolean)
            MyBase.DischargeOfRow = value
        End Set
    End Property

    ''' <summary>
    ''' TotalOf and TotalTo are plain strings forwarded to the base; no format or order between them
    ''' is checked here.
    ''' </summary>
    <ComponentModel.Browsable(True), ComponentModel.Category("Others")>
    Public Overloads Property TotalOf() As String Implements ITotal.TotalOf
        Get
            Return MyBase.TotalOf
        End Get
        Set(ByVal value As String)
            MyBase.TotalOf = value
        End Set
    End Property

    <ComponentModel.Browsable(True), ComponentModel.Category("Others")>
    Public Overloads Property TotalTo() As String Implements ITotal.TotalTo
        Get
            Return MyBase.TotalTo
        End Get
        Set(ByVal value As String)
            MyBase.TotalTo = value
        End Set
    End Property

    <ComponentModel.Browsable(True)>
    Public ReadOnly Property Definitions() As Ixtelix.Obolus.Api.TotalDefinitions Implements ITotal.Definitions
        Get
            ' Created on first read with Manager and this total, then reused, so changes made
            ' through Definitions are kept until SaveReferenceData saves them.
            If _definition Is Nothing Then
                _definition = New TotalDefinitions(Me.Manager, Me)
            End If
            Return Me._definition
        End Get
    End Property

    ''' <summary>
    ''' Looks up the formula for this total's Id, creating the collection on first use; when none is
    ''' found AddNew supplies one, so merely reading Formula can add an entry to the collection.
    ''' </summary>
    <ComponentModel.Browsable(True)>
    Public ReadOnly Property Formula() As Ixtelix.Obolus.Api.TotalFormula Implements ITotal.Formula
        Get
            If Me._formulas Is Nothing Then
                Me._formulas = New TotalFormulas(Me.Manager, Me)
            End If
            Dim totalFormula As Ixtelix.Obolus.Api.TotalFormula = Me._formulas.FindByTotalId(Me.Id)
            If totalFormula Is Nothing Then
                Return Me._formulas.AddNew()
            End If
            Return totalFormula
        End Get
    End Property

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Saves definitions first, then formulas, returning False at the first failed Save and
    ''' skipping the rest; if neither collection was ever read, nothing is saved and True comes
    ''' back.
    ''' </summary>
    Protected Overrides Function SaveReferenceData() As Boolean

        Dim result As Boolean = True

        If Not Me._definition Is Nothing Then
            result = Me._definition.Save(False)
            If Not result Then
                Return False
            End If
        End If

        If (Not Me._formulas Is Nothing) Then
            Dim formula As Ixtelix.Obolus.Api.TotalFormula = Me._formulas.FindByTotalId(Me.Id)
            ' A formula for this Id whose text is empty or whitespace, such as "  ", is removed
            ' from the collection before the save, so it is not stored.
            If (Not formula Is Nothing AndAlso String.IsNullOrWhiteSpace(formula.Formula)) Then
                Me._formulas.Remove(formula)
            End If
            result = Me._formulas.Save(False)
            If Not result Then
                Return False
            End If
        End If

        Return result
    End Function

#End Region

#Region "Public Methods"

#End Region

End Class
