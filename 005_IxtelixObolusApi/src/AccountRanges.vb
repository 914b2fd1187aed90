Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Globalization
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Enthält alle Kontobereiche.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IAccountRanges))>
<Guid("9A81D243-4584-4FA4-9847-496E4328AFBD")>
<DisplayName("Kontobereiche")>
<Description("Tabelle: def_rng")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="def_rng", DataTableName:="AccountRanges", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class AccountRanges
    Inherits Table(Of AccountRange, Application)
    Implements IAccountRanges

    ''' <summary>
    ''' Both constructors are Friend, so only this assembly creates range tables; each passes its
    ''' arguments unchanged to the Table base, where noLoadData is handled.
    ''' </summary>
    Friend Sub New(ByVal manager As Application)
        MyBase.New(manager)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

#Region "IAccountRanges Members"

    ''' <summary>
    ''' The interface members are Private and carry the interface name as prefix, so they are
    ''' reachable only through IAccountRanges; each one just forwards to the member inherited from
    ''' Table.
    ''' </summary>
    Private ReadOnly Property IAccountRanges_Item(ByVal index As Integer) As AccountRange Implements IAccountRanges.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property IAccountRanges_Count() As Integer Implements IAccountRanges.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the same object as Manager; Browsable(False) keeps it out of property grids, and
    ''' Obsolete gives code that uses the class directly a warning pointing to Manager.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!")>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public Overloads ReadOnly Property Application As Application Implements IAccountRanges.Application
        Get
            Return MyBase.Manager
        End Get
    End Property

    Private Sub IAccountRanges_Add(ByVal accountRange As AccountRange) Implements IAccountRanges.Add
        MyBase.Add(accountRange)
    End Sub

    Private Sub IAccountRanges_Remove(ByVal accountRange As AccountRange) Implements IAccountRanges.Remove
        MyBase.Remove(accountRange)
    End Sub

    ''' <summary>
    ''' The Count guard returns Nothing on an empty table without building a query; otherwise
    ''' Object.Equals compares the two boxed Integers by value, and the first row in collection
    ''' order with that Id wins, so with Id 31 present ItemByPk(31) returns it and ItemByPk(32)
    ''' returns Nothing.
    ''' </summary>
    Public Function ItemByPk(ByVal id As Integer) As AccountRange Implements IAccountRanges.ItemByPk
        Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
    End Function

    ''' <summary>
    ''' This does the same lookup as ItemByPk, so the unique key is also matched against Id.
    ''' </summary>
    Public Function ItemByUk(ByVal id As Integer) As AccountRange Implements IAccountRanges.ItemByUk
        ' Because both lookups share one predicate, a change to how ranges are identified has to
        ' be made in both functions to keep them in step.
        Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
    End Function

    Private Sub IAccountRanges_Requery() Implements IAccountRanges.Requery
        MyBase.Requery()
    End Sub

    ''' <summary>
    ''' The interface Save passes False to the base Save and returns its Boolean unchanged; callers
    ''' needing the other argument must use the inherited Save directly.
    ''' </summary>
    Private Function IAccountRanges_Save() As Boolean Implements IAccountRanges.Save
        Return MyBase.Save(False)
    End Function

    ''' <summary>
    ''' Returns the inherited enumerator, so callers of IAccountRanges walk the same items in the
    ''' same order as the For Each in CheckAccountRange.
    ''' </summary>
    Private Function IAccountRanges_GetEnumerator() As System.Collections.IEnumerator Implements IAccountRanges.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

#End Region

    ''' <summary>
    ''' True when the account lies in at least one range of its type. Nothing gives False.
    ''' </summary>
    Public Function CheckAccountRange(ByVal account As Account) As Boolean
        ' Contains reads account.Type and account.Id without a check, so this guard is what keeps
        ' a Nothing argument from reaching it.
        If account Is Nothing Then Return False

        ' Ranges are tried in collection order and the loop stops at the first one that contains
        ' the account; an empty table, or one whose ranges all fail the type or bound tests, falls
        ' through to False.
        For Each rng As AccountRange In Me
            If rng.Contains(account) Then Return True
        Next

        Return False
    End Function
End Class

''' <summary>
''' Kontobereich: Von- und Bis-Konto eines Kontotyps.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IAccountRange))>
<Guid("D6DA11D7-44E9-4EA8-B976-EC7DD901DCF2")>
<DisplayName("Kontobereiche")>
<Description("Tabelle: def_rng")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="def_rng", DataTableName:="AccountRanges", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class AccountRange
    Inherits DataRowObject(Of Application)
    Implements IAccountRange

    Public Sub New()
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Key and Id have only getters here, so neither can be changed through this class; every
    ''' getter names its column by property name and passes the value to return when the row holds
    ''' none.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Key")>
    <Description("Feld: rng_key. 1_16_1_31")>
    <EntityMemberMetadata(FieldName:="rng_key", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Key() As String Implements IAccountRange.Key
        Get
            Return GetRowValue(Of String)("Key", "")
        End Get
    End Property

    ''' <summary>
    ''' Id is the primary key and the value ItemByPk and ItemByUk match; a row without it reads as
    ''' 0.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Nummer")>
    <Description("Feld: rng_num. 31")>
    <EntityMemberMetadata(FieldName:="rng_num", IsPrimaryKey:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Id() As Integer Implements IAccountRange.Id
        Get
            Return GetRowValue(Of Integer)("Id", 0)
        End Get
    End Property

    ''' <summary>
    ''' The bounds are kept as text of up to 20 characters; InterpretationsType decides in Contains
    ''' whether they are compared as numbers or as strings.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("von Konto")>
    <Description("Feld: rng_von. 3000")>
    <EntityMemberMetadata(FieldName:="rng_von", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property AccNbrFrom() As String Implements IAccountRange.AccNbrFrom
        Get
            Return GetRowValue(Of String)("AccNbrFrom", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("AccNbrFrom", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("bis Konto")>
    <Description("Feld: rng_bis. 3999")>
    <EntityMemberMetadata(FieldName:="rng_bis", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property AccNbrTo() As String Implements IAccountRange.AccNbrTo
        Get
            Return GetRowValue(Of String)("AccNbrTo", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("AccNbrTo", value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as the same code as Account.Type ("kar", "kst", "ktr").
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Typ")>
    <Description("Feld: rng_typ. kar")>
    <EntityMemberMetadata(FieldName:="rng_typ", MaxLength:=10)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Type() As AccountTypes Implements IAccountRange.Type
        Get
            ' Account.ToAccountType trims and lowercases the stored code, so " KAR " reads as
            ' CostType and an unknown or empty code as None; the setter goes through
            ' Account.ConvertType, which stores "" for a combined type, so such a value reads back
            ' as None and Contains then accepts accounts of every type.
            Return Account.ToAccountType(GetRowValue(Of String)("Type", ""))
        End Get
        Set(ByVal value As AccountTypes)
            SetRowValue(Of String)("Type", Account.ConvertType(value))
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Vorkostenstelle")>
    <Description("Feld: rng_vkhk")>
    <EntityMemberMetadata(FieldName:="rng_vkhk")>
    <Editable(True)>
    <Browsable(True)>
    Public Property SubType() As AccountSubTypes Implements IAccountRange.SubType
        Get
            ' An empty column reads as AccountSubTypes.None; Contains does not look at this value.
            Return GetRowValue(Of AccountSubTypes)("SubType", AccountSubTypes.None)
        End Get
        Set(ByVal value As AccountSubTypes)
            SetRowValue(Of AccountSubTypes)("SubType", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Sprache")>
    <Description("Feld: rng_spc. D")>
    <EntityMemberMetadata(FieldName:="rng_spc", MaxLength:=2)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Language() As String Implements IAccountRange.Language
        Get
            Return GetRowValue(Of String)("Language", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("Language", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Teilkey für hvk")>
    <Description("Feld: rng_r_hvk. 1_D")>
    <EntityMemberMetadata(FieldName:="rng_r_hvk", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property hvk() As String Implements IAccountRange.hvk
        Get
            Return GetRowValue(Of String)("hvk", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("hvk", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Teilkey für ke")>
    <Description("Feld: rng_r_ke. k_D")>
    <EntityMemberMetadata(FieldName:="rng_r_ke", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property ke() As String Implements IAccountRange.ke
        Get
            Return GetRowValue(Of String)("ke", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("ke", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Teilkey für kkk")>
    <Description("Feld: rng_r_kkk. kar_D")>
    <EntityMemberMetadata(FieldName:="rng_r_kkk", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property kkk() As String Implements IAccountRange.kkk
        Get
            Return GetRowValue(Of String)("kkk", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("kkk", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Timestamp")>
    <Description("Feld: rng_tst")>
    <EntityMemberMetadata(FieldName:="rng_tst")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Timestamp() As Date Implements IAccountRange.Timestamp
        Get
            ' A row with no timestamp reads as Date.MinValue.
            Return GetRowValue(Of Date)("Timestamp", Date.MinValue)
        End Get
        Set(ByVal value As Date)
            SetRowValue(Of Date)("Timestamp", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Gruppen des Bereichs")>
    <Description("Feld: rng_gru. AA/BBB/CCCC")>
    <EntityMemberMetadata(FieldName:="rng_gru", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Group() As String Implements IAccountRange.Group
        Get
            Return GetRowValue(Of String)("Group", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("Group", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Interpretationstyp")>
    <Description("Feld: rng_natyp. 1=Numerisch 2=Alphanumerisch")>
    <EntityMemberMetadata(FieldName:="rng_natyp")>
    <Editable(True)>
    <Browsable(True)>
    Public Property InterpretationsType() As Integer Implements IAccountRange.InterpretationsType
        Get
            ' An empty column reads as 0, and every value other than 1, including 0 and 2, sends
            ' Contains down the text comparison.
            Return GetRowValue(Of Integer)("InterpretationsType", 0)
        End Get
        Set(ByVal value As Integer)
            SetRowValue(Of Integer)("InterpretationsType", value)
        End Set
    End Property

    ''' <summary>
    ''' Same object as Manager, exposed without the Obsolete mark that the table's Application
    ''' carries.
    ''' </summary>
    Public Overloads ReadOnly Property Application() As Application Implements IAccountRange.Application
        Get
            Return Me.Manager
        End Get
    End Property
#End Region

    ''' <summary>
    ''' True when the account has this range's type (any type when the range has None) and its Id
    ''' lies between AccNbrFrom and AccNbrTo, both included. InterpretationsType 1 compares the
    ''' numbers, so 30000 is not between 3000 and 3999; any other value compares the text, where
    ''' it is. In the numeric case an Id or bound that is not a number never matches.
    ''' </summary>
    Friend Function Contains(ByVal account As Account) As Boolean
        ' The type test passes when the range has no type or when the range type and the account
        ' type share at least one bit; otherwise False is returned before any bound is parsed.
        If Type <> AccountTypes.None AndAlso (Type And account.Type) = AccountTypes.None Then Return False

        ' NumberStyles.Number with the invariant culture accepts surrounding blanks, a sign, ','
        ' as group separator and '.' as decimal point, so bounds "3,000" and "3999" with Id
        ' "3500.5" parse to 3000, 3999 and 3500.5 and the account matches; an Id such as "A100"
        ' fails to parse and returns False.
        If InterpretationsType = 1 Then
            Dim nbr, nbrFrom, nbrTo As Decimal
            If Not Decimal.TryParse(account.Id, NumberStyles.Number, CultureInfo.InvariantCulture, nbr) Then Return False
            If Not Decimal.TryParse(AccNbrFrom, NumberStyles.Number, CultureInfo.InvariantCulture, nbrFrom) Then Return False
            If Not Decimal.TryParse(AccNbrTo, NumberStyles.Number, CultureInfo.InvariantCulture, nbrTo) Then Return False
            Return nbr >= nbrFrom AndAlso nbr <= nbrTo
        End If

        ' Ordinal, case-insensitive comparison works character by character, so Id "a15" lies
        ' between "A10" and "A20"; an empty AccNbrFrom lets every Id pass the lower test, while an
        ' empty AccNbrTo lets only an empty Id pass the upper one.
        Return String.Compare(account.Id, AccNbrFrom, StringComparison.OrdinalIgnoreCase) >= 0 AndAlso
               String.Compare(account.Id, AccNbrTo, StringComparison.OrdinalIgnoreCase) <= 0
    End Function

    ''' <summary>
    ''' These overrides return fixed values and touch no other table: deleting and saving reference
    ''' data report success with nothing to do, and Validating returns False.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function
    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function
    Protected Overrides Function Validating() As Boolean
        Return False
    End Function
End Class
