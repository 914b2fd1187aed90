' Wraps one raw booking row of the roh_buc table as a COM-visible object. Typed properties read
' and write named columns through GetRowValue and SetRowValue, turning one-letter and short codes
' into enums on the way. The cost type, cost/profit center and method objects are looked up lazily
' through Manager and cached in private fields, and their setters keep the id columns in step.
' Shared label texts are loaded once through the constructor's call to InitLabels, and
' ErrorMessage, BalanceTypeStr, KstKtrMethod and GetCostProfitMethod use them to turn codes into
' display text. OnPropertyChanged keeps the numeric and text document numbers, and the description
' and booking text, mirrored, while equality, hashing and ordering all rest on Id alone.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices
Imports Ixtelix.Data
Imports Ixtelix.Data.Extensions
Imports Ixtelix.Data.DataSetHelper
Imports Ixtelix.TextTranslation

''' <summary>
''' With ClassInterfaceType.None no class interface is generated, so COM clients reach the booking
''' through IBooking.
''' </summary>
<ComVisible(True)>
<Guid("88F21544-0835-4004-8F22-12D44D828A96")>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IBooking))>
<DisplayName("Rohbuchungen")>
<Description("Tabelle: roh_buc")>
<EntityClassMetadata(TableName:="roh_buc", DataTableName:="Bookings", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True, DefaultSort:="DocumentDate, DocumentNumber, DocumentNrAsStr")>
<GridEditable(False)>
Public Class Booking
    Inherits DataRowObject(Of Application)
    Implements IBooking
    Implements IComparable(Of Booking)


    ''' <summary>
    ''' Label texts filled by InitLabels; GetCostProfitMethod appends one of them after the center
    ''' or method value for a given ErrorCode. Being Shared, they are loaded once for all bookings,
    ''' and f1 doubles as the marker that loading has already happened.
    ''' </summary>
    Private Shared f1, f2, f4, f5, f6, f7, f8, f9, f10, f77 As String
    ''' <summary>
    ''' Prefix placed before the Canceled value when GetCostProfitMethod sees ErrorCode 0 and a
    ''' non-empty Canceled.
    ''' </summary>
    Private Shared alternative As String

    ''' <summary>
    ''' Display words returned by BalanceTypeStr for debit and credit.
    ''' </summary>
    Private Shared balanceDebitName As String
    Private Shared balanceCreditName As String
    ''' <summary>
    ''' Display words returned by KstKtrMethod, one for each kind of assignment it detects.
    ''' </summary>
    Private Shared typeKstName As String
    Private Shared typeKtrName As String
    Private Shared typeMethName As String

    ''' <summary>
    ''' Messages returned by ErrorMessage; all but err77Text begin with the not-distributed prefix
    ''' built in InitLabels, and err04Text carries {0}/{1} placeholders for String.Format.
    ''' </summary>
    Private Shared err01Text As String
    Private Shared err02Text As String
    Private Shared err03Text As String
    Private Shared err04Text As String
    Private Shared err05Text As String
    Private Shared err06Text As String
    Private Shared err07Text As String
    Private Shared err10Text As String
    Private Shared err77Text As String


    ''' <summary>
    ''' This class offers no setter for the key, so it can only be read here.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Key")>
    <Description("Feld: rbuc_key. m_1_16_1_4444")>
    <EntityMemberMetadata(FieldName:="rbuc_key", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Key() As String Implements IBooking.Key
        Get
            Return GetRowValue("Key", "")
        End Get
    End Property

    ''' <summary>
    ''' Primary key; it is also the only basis of Equals, GetHashCode, Compare and the = and
    ''' &lt;&gt; operators further down.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Laufnummer")>
    <Description("Feld: rbuc_lnr. 134")>
    <EntityMemberMetadata(FieldName:="rbuc_lnr", IsPrimaryKey:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Id() As Integer Implements IBooking.Id
        Get
            Return GetRowValue(Of Integer)("Id", 0)
        End Get
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Laufnummer (alphanumerisch)")>
    <Description("Feld: rbuc_num. 4444")>
    <EntityMemberMetadata(FieldName:="rbuc_num", MaxLength:=50, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public Property IdAsStr() As String Implements IBooking.IdAsStr
        Get
            Return GetRowValue("IdAsStr", "")
        End Get
        Set(value As String)
            SetRowValue("IdAsStr", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Status")>
    <Description("Feld: rbuc_sta. m=Manuell  f=Fibu p=Abgrenzung")>
    <EntityMemberMetadata(FieldName:="rbuc_sta", MaxLength:=10, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Type() As BookingTypes Implements IBooking.Type
        Get
            ' The column holds a one-letter code. ConvertBookingType maps "f", "m" and "p" to the
            ' enum, and anything else, including an upper-case letter, reads as None.
            Return ConvertBookingType(GetRowValue("Type", ""))
        End Get
        Set(value As BookingTypes)
            ' Writing None stores an empty string.
            SetRowValue("Type", ConvertBookingType(value))
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Typ")>
    <Description("Feld: rbuc_typ. kst, ktr, abg")>
    <EntityMemberMetadata(FieldName:="rbuc_typ", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property SubType() As BookingSubTypes Implements IBooking.SubType
        Get
            ' ConvertSubType upper-cases before matching, so "KST" and "kst" both read as
            ' CostCenter; unknown text reads as None.
            Return ConvertSubType(GetRowValue("SubType", ""))
        End Get
        Set(value As BookingSubTypes)
            SetRowValue("SubType", ConvertSubType(value))
        End Set
    End Property

    ''' <summary>
    ''' OnPropertyChanged keeps this value in step with DocumentNrAsStr when a change to either one
    ''' is reported.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Belegnummer (numerisch)")>
    <Description("Feld: rbuc_belnr. 167")>
    <EntityMemberMetadata(FieldName:="rbuc_belnr")>
    <Editable(True)>
    <Browsable(True)>
    Public Property DocumentNumber() As Integer Implements IBooking.DocumentNumber
        Get
            Return GetRowValue(Of Integer)("DocumentNumber", 0)
        End Get
        Set(value As Integer)
            SetRowValue(Of Integer)("DocumentNumber", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Belegnummer (alphanumerisch)")>
    <Description("Feld: rbuc_belnum. AAA-167")>
    <EntityMemberMetadata(FieldName:="rbuc_belnum", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property DocumentNrAsStr() As String Implements IBooking.DocumentNrAsStr
        Get
            Return GetRowValue("DocumentNrAsStr", "")
        End Get
        Set(value As String)
            SetRowValue("DocumentNrAsStr", value)
        End Set
    End Property

    ''' <summary>
    ''' OnPropertyChanged mirrors this value into BookingText, and BookingText back into it;
    ''' ToString also returns it.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Buchungsbezeichnung")>
    <Description("Feld: rbuc_bez. ..................")>
    <EntityMemberMetadata(FieldName:="rbuc_bez", MaxLength:=250)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Description() As String Implements IBooking.Description
        Get
            Return GetRowValue("Description", "")
        End Get
        Set(value As String)
            SetRowValue("Description", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Buchungstext")>
    <Description("Feld: rbuc_tex. ..................")>
    <EntityMemberMetadata(FieldName:="rbuc_tex", MaxLength:=250)>
    <Editable(True)>
    <Browsable(True)>
    Public Property BookingText() As String Implements IBooking.BookingText
        Get
            Return GetRowValue("BookingText", "")
        End Get
        Set(value As String)
            SetRowValue("BookingText", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Kostenart")>
    <Description("Feld: rbuc_kar. 3000")>
    <EntityMemberMetadata(FieldName:="rbuc_kar", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property CostTypeId() As String Implements IBooking.CostTypeId
        Get
            Return GetRowValue("CostTypeId", "")
        End Get
        Set(value As String)
            SetRowValue("CostTypeId", value)
        End Set
    End Property

    ''' <summary>
    ''' Holds the same id as CostCenterId or ProfitCenterId, whichever the CostProfitCenter setter
    ''' filled; the CostProfitCenter getter looks this id up.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("redundant Wert Kst oder Ktr")>
    <Description("Feld: rbuc_kstktr")>
    <EntityMemberMetadata(FieldName:="rbuc_kstktr", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property CostProfitCenterId() As String Implements IBooking.CostProfitCenterId
        Get
            Return GetRowValue("CostProfitCenterId", "")
        End Get
        Set(value As String)
            SetRowValue("CostProfitCenterId", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Kostenstelle")>
    <Description("Feld: rbuc_kst. 9210")>
    <EntityMemberMetadata(FieldName:="rbuc_kst", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property CostCenterId() As String Implements IBooking.CostCenterId
        Get
            Return GetRowValue("CostCenterId", "")
        End Get
        Set(value As String)
            SetRowValue("CostCenterId", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Kostenträger")>
    <Description("Feld: rbuc_ktr. 9502")>
    <EntityMemberMetadata(FieldName:="rbuc_ktr", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property ProfitCenterId() As String Implements IBooking.ProfitCenterId
        Get
            Return GetRowValue("ProfitCenterId", "")
        End Get
        Set(value As String)
            SetRowValue("ProfitCenterId", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Methode")>
    <Description("Feld: rbuc_met. M13")>
    <EntityMemberMetadata(FieldName:="rbuc_met", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public Property MethodKey() As String Implements IBooking.MethodKey
        Get
            Return GetRowValue("MethodKey", "")
        End Get
        Set(value As String)
            SetRowValue("MethodKey", value)
        End Set
    End Property

    ''' <summary>
    ''' The sign comes from BalanceType, not from this value: GetSumTotal subtracts it for credit
    ''' bookings and adds it otherwise.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Total Buchung")>
    <Description("Feld: rbuc_tot. 865.35")>
    <EntityMemberMetadata(FieldName:="rbuc_tot")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Total() As Double Implements IBooking.Total
        Get
            Return GetRowValue(Of Double)("Total", 0)
        End Get
        Set(ByVal value As Double)
            SetRowValue(Of Double)("Total", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Restbetrag nach Verteilung")>
    <Description("Feld: rbuc_rest. 0")>
    <EntityMemberMetadata(FieldName:="rbuc_rest")>
    <Editable(True)>
    <Browsable(True)>
    Public Property BalanceAfterDistribution() As Double Implements IBooking.BalanceAfterDistribution
        Get
            Return GetRowValue(Of Double)("BalanceAfterDistribution", 0)
        End Get
        Set(ByVal value As Double)
            SetRowValue(Of Double)("BalanceAfterDistribution", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Soll/Haben-Flag")>
    <Description("Feld: rbuc_shf. S H")>
    <EntityMemberMetadata(FieldName:="rbuc_shf", MaxLength:=10)>
    <Editable(True)>
    <Browsable(True)>
    Public Property BalanceType() As BalanceTypes Implements IBooking.BalanceType
        Get
            ' ConvertBalanceType recognises only lower-case "s" and "h"; "S", "H" or any other
            ' text reads as None, which Validating reports.
            Return ConvertBalanceType(GetRowValue("BalanceType", ""))
        End Get
        Set(value As BalanceTypes)
            SetRowValue("BalanceType", ConvertBalanceType(value))
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Belegdatum (Periodendatum)")>
    <Description("Feld: rbuc_beldat. 05.01.1997")>
    <EntityMemberMetadata(FieldName:="rbuc_beldat")>
    <Editable(True)>
    <Browsable(True)>
    Public Property PeriodDate() As Date Implements IBooking.PeriodDate
        Get
            ' An empty column reads as 1 January 1900, the value passed to GetRowValue here.
            Return GetRowValue(Of Date)("PeriodDate", New DateTime(1900, 1, 1))
        End Get
        Set(value As Date)
            SetRowValue(Of Date)("PeriodDate", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Buchungsdatum (Wann Buchung erfasst)")>
    <Description("Feld: rbuc_bucdat. 30.12.1996")>
    <EntityMemberMetadata(FieldName:="rbuc_bucdat")>
    <Editable(True)>
    <Browsable(True)>
    Public Property DocumentDate() As Date Implements IBooking.DocumentDate
        Get
            Return GetRowValue(Of Date)("DocumentDate", New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As Date)
            SetRowValue(Of Date)("DocumentDate", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Journalisierung")>
    <Description("Feld: rbuc_jou. 1=Jounalisiert  0=Nein")>
    <EntityMemberMetadata(FieldName:="rbuc_jou")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Journalized() As Boolean Implements IBooking.Journalized
        Get
            ' The column stores an integer flag, which ConvertBoolean turns into a Boolean here
            ' and back into an integer in the setter.
            Return Application.ConvertBoolean(GetRowValue(Of Integer)("Journalized", 0))
        End Get
        Set(ByVal value As Boolean)
            SetRowValue(Of Integer)("Journalized", Application.ConvertBoolean(value))
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Verteilung")>
    <Description("Feld: rbuc_ver. 1=Ja  0=Nein")>
    <EntityMemberMetadata(FieldName:="rbuc_ver")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Distributed() As Boolean Implements IBooking.Distributed
        Get
            Return Application.ConvertBoolean(GetRowValue(Of Integer)("Distributed", 0))
        End Get
        Set(ByVal value As Boolean)
            SetRowValue(Of Integer)("Distributed", Application.ConvertBoolean(value))
        End Set
    End Property

    ''' <summary>
    ''' ErrorMessage and GetCostProfitMethod turn this code into text; 0 is the no-error case in
    ''' both.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Errorcode")>
    <Description("Feld: rbuc_err. Buchung nicht verteilt  (0=OK)")>
    <EntityMemberMetadata(FieldName:="rbuc_err")>
    <Editable(True)>
    <Browsable(True)>
    Public Property ErrorCode() As Integer Implements IBooking.ErrorCode
        Get
            Return GetRowValue(Of Integer)("ErrorCode", 0)
        End Get
        Set(ByVal value As Integer)
            SetRowValue(Of Integer)("ErrorCode", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Belegindex")>
    <Description("Feld: rbuc_belind. 0")>
    <EntityMemberMetadata(FieldName:="rbuc_belind", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public Property DocumentIndex() As String Implements IBooking.DocumentIndex
        Get
            Return GetRowValue("DocumentIndex", "")
        End Get
        Set(ByVal value As String)
            SetRowValue("DocumentIndex", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Fibu-Verzeinis-Nummer")>
    <Description("Feld: rbuc_eln. >def_extd > ext_lnr")>
    <EntityMemberMetadata(FieldName:="rbuc_eln")>
    <Editable(True)>
    <Browsable(True)>
    Public Property FibuDirectoryNumber() As Integer Implements IBooking.FibuDirectoryNumber
        Get
            Return GetRowValue(Of Integer)("FibuDirectoryNumber", 0)
        End Get
        Set(ByVal value As Integer)
            SetRowValue(Of Integer)("FibuDirectoryNumber", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Erfassungsdatum (-)")>
    <Description("Feld: rbuc_erfdat. 11.12.1996")>
    <EntityMemberMetadata(FieldName:="rbuc_erfdat")>
    <Editable(True)>
    <Browsable(True)>
    Public Property CreationDate() As Date Implements IBooking.CreationDate
        Get
            ' SetCreationDate replaces this 1900 value, or Date.MinValue, with the current time.
            Return GetRowValue(Of Date)("CreationDate", New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As Date)
            SetRowValue(Of Date)("CreationDate", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Benutzername")>
    <Description("Feld: rbuc_userName. Benutzer der die Buchung erstellt oder als letztes geändert hat.")>
    <EntityMemberMetadata(FieldName:="rbuc_userName", MaxLength:=100)>
    <Editable(True)>
    <Browsable(True)>
    Public Property LastChangedUserName() As String Implements IBooking.LastChangedUserName
        Get
            Return GetRowValue("LastChangedUserName", "")
        End Get
        Set(ByVal value As String)
            SetRowValue("LastChangedUserName", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("ID  für Zusammenführung")>
    <Description("Feld: rbuc_id. Leistungsdaten-ID")>
    <EntityMemberMetadata(FieldName:="rbuc_id", MaxLength:=100)>
    <Editable(True)>
    <Browsable(True)>
    Public Property MergeId() As String Implements IBooking.MergeId
        Get
            Return GetRowValue("MergeId", "")
        End Get
        Set(ByVal value As String)
            SetRowValue("MergeId", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Storniert")>
    <Description("Feld: rbuc_sto. ...")>
    <EntityMemberMetadata(FieldName:="rbuc_sto", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Canceled() As String Implements IBooking.Canceled
        Get
            Return GetRowValue("Canceled", "")
        End Get
        Set(ByVal value As String)
            SetRowValue("Canceled", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("SourceId")>
    <Description("Feld: rbuc_SourceId. Eindeutiger Key aus der angehängten Fibu. Wird zur zeit nur von der Mirus REST API verwendet")>
    <EntityMemberMetadata(FieldName:="rbuc_SourceId", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public Property SourceId() As String Implements IBooking.SourceId
        Get
            Return GetRowValue("SourceId", "")
        End Get
        Set(ByVal value As String)
            SetRowValue("SourceId", value)
        End Set
    End Property


    ''' <summary>
    ''' Kept for callers of IBooking; it simply returns Manager.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbNewLine _
        & "Please use the ""Manager"" property from now on!")>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application() As Application Implements IBooking.Application
        Get
            Return Manager
        End Get
    End Property

    ''' <summary>
    ''' Exposes the row object itself as a browsable property.
    ''' </summary>
    <Browsable(True)>
    <[ReadOnly](True)>
    Public ReadOnly Property Myself() As Booking
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Each construction calls InitLabels, whose body runs only while the shared labels are still
    ''' unset.
    ''' </summary>
    Public Sub New()
        InitLabels()
    End Sub

    ''' <summary>
    ''' Lazy lookup: on the first read the Account is fetched by CostTypeId from Manager.Accounts
    ''' and cached in _costType. Without a Manager it returns Nothing. If the lookup yields Nothing,
    ''' the next read tries again. Writing CostTypeId directly leaves an object that is already
    ''' cached in place.
    ''' </summary>
    Public Property CostType() As Account Implements IBooking.CostType
        Get
            If Manager Is Nothing Then
                Return Nothing
            End If

            If _costType Is Nothing Then
                _costType = Manager.Accounts.ItemById(CostTypeId)
            End If

            Return _costType
        End Get
        Set(value As Account)
            ' The comparison goes through the getter, which may trigger the lookup; assigning the
            ' same object again then skips both the id write and the change notification.
            If CostType Is value Then Exit Property

            If value IsNot Nothing Then
                ' Only accounts typed CostType pass; any other type throws before CostTypeId is
                ' touched.
                If value.Type <> AccountTypes.CostType Or value.Type = AccountTypes.None Then
                    Throw New InvalidOperationException("Das Konto das gesetzt werden soll ist keine Kostenart.")
                End If

                CostTypeId = value.Id
            Else
                ' Clearing the object empties the id, so the next read looks up an empty id.
                CostTypeId = ""
            End If

            _costType = value
            OnPropertyChanged("CostType")
        End Set
    End Property
    Private _costType As Account

    ''' <summary>
    ''' Display text from GetCostProfitMethod; Validating names this property as the column for its
    ''' missing center/method error.
    ''' </summary>
    Public ReadOnly Property CostProfitMetod As String
        Get
            Return GetCostProfitMethod()
        End Get
    End Property

    ''' <summary>
    ''' Same lazy lookup and caching as CostType, keyed by CostProfitCenterId.
    ''' </summary>
    Public Property CostProfitCenter() As Account Implements IBooking.CostProfitCenter
        Get
            If Manager Is Nothing Then
                Return Nothing
            End If

            If _costProfitCenter Is Nothing Then
                _costProfitCenter = Manager.Accounts.ItemById(CostProfitCenterId)
            End If

            Return _costProfitCenter
        End Get
        Set(value As Account)
            If CostProfitCenter Is value Then Exit Property

            If value IsNot Nothing Then
                ' Writes three columns so the redundant id and the specific id agree. A cost
                ' center account "9210" gives CostProfitCenterId "9210", CostCenterId "9210" and
                ' ProfitCenterId "". A profit center fills ProfitCenterId instead and clears
                ' CostCenterId. Any other account type throws and leaves all three unchanged.
                Select Case value.Type
                    Case AccountTypes.CostCenter
                        CostProfitCenterId = value.Id
                        CostCenterId = value.Id
                        ProfitCenterId = ""
                    Case AccountTypes.ProfitCenter
                        CostProfitCenterId = value.Id
                        CostCenterId = ""
                        ProfitCenterId = value.Id
                    Case Else
                        Throw New InvalidOperationException("Das Konto das gesetzt werden soll ist keine Kostenstelle oder Kostenträger.")
                End Select
            Else
                ' Assigning Nothing clears all three ids.
                CostProfitCenterId = ""
                CostCenterId = ""
                ProfitCenterId = ""
            End If

            _costProfitCenter = value
            OnPropertyChanged("CostProfitCenter")
        End Set
    End Property
    Private _costProfitCenter As Account

    ''' <summary>
    ''' Lazy lookup of the Method by MethodKey through Manager.Methods, cached in _method like the
    ''' account properties.
    ''' </summary>
    Public Property Method() As Method Implements IBooking.Method
        Get
            If Manager Is Nothing Then
                Return Nothing
            End If

            If _method Is Nothing Then
                _method = Manager.Methods.ItemById(MethodKey)
            End If

            Return _method
        End Get
        Set(value As Method)
            If Method Is value Then Exit Property

            ' Stores the method's Id as MethodKey; Nothing stores an empty key.
            If value IsNot Nothing Then
                MethodKey = value.Id
            Else
                MethodKey = ""
            End If

            _method = value
            OnPropertyChanged("Method")
        End Set
    End Property
    Private _method As Method

    ''' <summary>
    ''' Maps the parsed BalanceType to the label loaded by InitLabels; None gives an empty string.
    ''' </summary>
    Public ReadOnly Property BalanceTypeStr() As String Implements IBooking.BalanceTypeStr
        Get
            If BalanceType = BalanceTypes.Debit Then
                Return balanceDebitName
            ElseIf BalanceType = BalanceTypes.Credit Then
                Return balanceCreditName
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Checks cost center, then profit center, then method, treating "0" and blank as unset, and
    ''' the first one set picks the label. GetCostProfitMethod checks profit center before cost
    ''' center, so a row with both ids filled gets the Kst label here but shows the profit center id
    ''' there.
    ''' </summary>
    Public ReadOnly Property KstKtrMethod() As String Implements IBooking.KstKtrMethod
        Get
            If CostCenterId <> "0" AndAlso Not String.IsNullOrWhiteSpace(CostCenterId) Then
                Return typeKstName
            ElseIf ProfitCenterId <> "0" AndAlso Not String.IsNullOrWhiteSpace(ProfitCenterId) Then
                Return typeKtrName
            ElseIf MethodKey <> "0" AndAlso Not String.IsNullOrWhiteSpace(MethodKey) Then
                Return typeMethName
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            ' Codes 8 and 9, and any code not listed, leave the message empty. Code 4 fills in
            ' both ids: CostTypeId "3000" and CostProfitCenterId "9210" give "... 3000/9210 ...".
            ' Codes 3 and 10 are built from the same label and read alike.
            Dim msg As String = ""
            Select Case ErrorCode
                Case 1
                    msg = err01Text
                Case 2
                    msg = err02Text
                Case 3
                    msg = err03Text
                Case 4
                    msg = String.Format(err04Text, CostTypeId, CostProfitCenterId)
                Case 5
                    msg = err05Text
                Case 6
                    msg = err06Text
                Case 7
                    msg = err07Text
                Case 10
                    msg = err10Text
                Case 77
                    msg = err77Text
                Case 8

                Case 9

            End Select
            Return msg
        End Get
    End Property

    ''' <summary>
    ''' The body runs only while f1 is Nothing, so the label lookups happen once for all bookings.
    ''' ProductNumber and FileNameSuffix are set on GetLabelsMessages before the first GetLabel
    ''' call, so every lookup below runs with them set.
    ''' </summary>
    Private Shared Sub InitLabels()
        If f1 Is Nothing Then
            GetLabelsMessages.ProductNumber = 21
            GetLabelsMessages.FileNameSuffix = ""

            f1 = GetLabelsMessages.GetLabel(143, 1, "Datumsbereich")
            f2 = GetLabelsMessages.GetLabel(143, 2, "Kostenart nicht im Geschäftsjahr")
            f4 = GetLabelsMessages.GetLabel(143, 3, "Konto nicht im Geschäftsjahr")
            f5 = GetLabelsMessages.GetLabel(143, 4, "Leistungsdaten")
            f6 = GetLabelsMessages.GetLabel(143, 5, "Verteilung in Methode")
            f7 = GetLabelsMessages.GetLabel(143, 6, "Leistungsmethode")
            f8 = GetLabelsMessages.GetLabel(143, 7, "Fibucode zu Leistungsmethode")
            f9 = GetLabelsMessages.GetLabel(143, 8, "Methode")
            f10 = GetLabelsMessages.GetLabel(143, 9, "Kst/Ktr")
            f77 = GetLabelsMessages.GetLabel(143, 10, "Anteil Konto in Methode")

            alternative = GetLabelsMessages.GetLabel(261, 15, "Alternative")

            balanceDebitName = GetLabelsMessages.GetLabel(34, 6, "Soll")
            balanceCreditName = GetLabelsMessages.GetLabel(34, 7, "Haben")

            typeKstName = GetLabelsMessages.GetLabel(34, 9, "Kst")
            typeKtrName = GetLabelsMessages.GetLabel(34, 10, "Ktr")
            typeMethName = GetLabelsMessages.GetLabel(34, 11, "Methode")

            ' Shared prefix, ending in a colon and a space, for every errNN text except err77Text.
            Dim notDistrib As String = GetLabelsMessages.GetLabel(403, 17, "Nicht verteilt") & ": "

            err01Text = notDistrib & GetLabelsMessages.GetLabel(403, 9, "Datum ausser Bereich")
            err02Text = notDistrib & GetLabelsMessages.GetLabel(403, 10, "Keine Kostenart")
            err03Text = notDistrib & GetLabelsMessages.GetLabel(403, 11, "Keine Kostenstelle, Kostenträger oder Methode definiert")
            err04Text = notDistrib & GetLabelsMessages.GetLabel(403, 12, "Konto") & " {0}/{1} " & GetLabelsMessages.GetLabel(403, 13, "ist nicht dem Geschäftsjahr zugeordnet")
            err05Text = notDistrib & GetLabelsMessages.GetLabel(403, 14, "Keine Leistungsdaten vorhanden")
            err06Text = notDistrib & GetLabelsMessages.GetLabel(404, 9, "Keine Referenzsumme vorhanden")
            err07Text = notDistrib & GetLabelsMessages.GetLabel(404, 10, "Keine Leistungsmethode zugeordnet")
            err10Text = notDistrib & GetLabelsMessages.GetLabel(403, 11, "Keine Kostenstelle, Kostenträger oder Methode definiert")
            err77Text = GetLabelsMessages.GetLabel(404, 8, "Kst/Ktr fehlt im Geschäftsjahr (=> Methode)")
        End If
    End Sub

    ''' <summary>
    ''' String conversions and display of a booking show its description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Description
    End Function

    ''' <summary>
    ''' Both report success without doing any work.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' ClearErrors comes first, so errors from an earlier pass do not remain once their cause is
    ''' gone. Each failed check then marks its own column, and several can be marked in one pass.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        ClearErrors()

        If DocumentNumber = 0 Then
            SetColumnError("Belegnummer darf nicht 0 sein.", "DocumentNumber")
        End If

        If String.IsNullOrWhiteSpace(DocumentNrAsStr) Then
            SetColumnError("Belegnummer darf nicht Leer sein.", "DocumentNrAsStr")
        End If

        ' Needs Manager and its SelectedBusinessYear. Both bounds are inclusive, so dates on the
        ' first and last day pass.
        If DocumentDate < Manager.SelectedBusinessYear.Beginning Or DocumentDate > Manager.SelectedBusinessYear.Ending Then
            SetColumnError("Datum ist ausserhalb des Geschäftsjahres!", "DocumentDate")
        End If

        If Type = BookingTypes.None Then
            SetColumnError("Type is not selected", "Type")
        End If

        If BalanceType = BalanceTypes.None Then
            SetColumnError("Balance type is not selected", "BalanceType")
        End If

        If CostType Is Nothing Then
            SetColumnError("Cost type is not selected", "CostType")
        End If

        ' Uses the non-short-circuit And, so both lookups run even when the first already finds an
        ' account.
        If CostProfitCenter Is Nothing And Method Is Nothing Then
            SetColumnError("Cost profit center and method are not selected", "CostProfitMetod")
        End If

        ' A Double compared with Nothing is compared with 0, so only a total of exactly zero is
        ' flagged; negative totals pass.
        If Total = Nothing Then
            SetColumnError("Total cannot be 0", "Total")
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns the net amount of all bookings in the same collection that share this Type and this
    ''' DocumentNrAsStr, compared ignoring case. Credits are subtracted, and debits or rows with no
    ''' balance type are added. A debit of 865.35 and a credit of 865.35 under "AAA-167" give 0. The
    ''' booking itself counts when it is in MyCollection, and without a collection the result is 0.
    ''' </summary>
    Public Function GetSumTotal() As Double
        If MyCollection Is Nothing Then
            Return 0
        End If

        Dim sum As Double

        For Each b As Booking In MyCollection
            If b.Type = Type AndAlso String.Equals(b.DocumentNrAsStr, DocumentNrAsStr, StringComparison.CurrentCultureIgnoreCase) Then
                If b.BalanceType = BalanceTypes.Credit Then
                    sum -= b.Total
                Else
                    sum += b.Total
                End If
            End If
        Next

        Return sum
    End Function

    ''' <summary>
    ''' Mirrors paired fields before passing the notification to the base class.
    ''' </summary>
    Protected Overrides Sub OnPropertyChanged(propertyName As String)
        Select Case propertyName
            Case "DocumentNumber"
                ' A numeric change is copied into the text number only while that text is blank or
                ' numeric: 167 replaces "" or "150" with "167" but leaves "AAA-167" alone.
                If Not String.IsNullOrWhiteSpace(DocumentNrAsStr) AndAlso Not IsNumeric(DocumentNrAsStr) Then Exit Select
                Me.DocumentNrAsStr = DocumentNumber
            Case "DocumentNrAsStr"
                ' Numeric text such as "042" is converted implicitly and stored as 42; blank or
                ' non-numeric text leaves DocumentNumber unchanged.
                If String.IsNullOrWhiteSpace(DocumentNrAsStr) OrElse Not IsNumeric(DocumentNrAsStr) Then Exit Select
                Me.DocumentNumber = DocumentNrAsStr
            Case "Description"
                BookingText = Description
            Case "BookingText"
                Description = BookingText
        End Select

        MyBase.OnPropertyChanged(propertyName)
    End Sub

    ''' <summary>
    ''' Sets the creation date to now only when it still holds the 1900 getter default or
    ''' Date.MinValue; a real earlier date is kept. It writes the column directly rather than
    ''' through the CreationDate setter.
    ''' </summary>
    Friend Sub SetCreationDate()
        Select Case CreationDate
            Case New DateTime(1900, 1, 1)
                SetRowValue(Of Date)("CreationDate", Date.Now)
            Case Date.MinValue
                SetRowValue(Of Date)("CreationDate", Date.Now)
        End Select
    End Sub

    ''' <summary>
    ''' Takes the first of profit center, cost center or method that is neither blank nor "0", else
    ''' "?". With ErrorCode 0 the result is that value, or the alternative label plus Canceled when
    ''' Canceled is not empty. Codes 1, 2 and 4 to 10 append one label: ProfitCenterId "9502" with
    ''' code 4 gives "9502 " followed by f4. Codes 3 and 77, and any other code, return "Unknown
    ''' error".
    ''' </summary>
    Private Function GetCostProfitMethod() As String
        Dim value As String

        If ProfitCenterId <> "0" AndAlso Not String.IsNullOrWhiteSpace(ProfitCenterId) Then
            value = ProfitCenterId
        ElseIf CostCenterId <> "0" AndAlso Not String.IsNullOrWhiteSpace(CostCenterId) Then
            value = CostCenterId
        ElseIf MethodKey <> "0" AndAlso Not String.IsNullOrWhiteSpace(MethodKey) Then
            value = MethodKey
        Else
            value = "?"
        End If

        If ErrorCode = 0 Then
            If Canceled <> "" Then
                Return alternative & Canceled
            Else
                Return value
            End If
        ElseIf ErrorCode = 1 Then
            Return value & " " & f1
        ElseIf ErrorCode = 2 Then
            Return value & " " & f2
        ElseIf ErrorCode = 4 Then
            Return value & " " & f4
        ElseIf ErrorCode = 5 Then
            Return value & " " & f5
        ElseIf ErrorCode = 6 Then
            Return value & " " & f6
        ElseIf ErrorCode = 7 Then
            Return value & " " & f7
        ElseIf ErrorCode = 8 Then
            Return value & " " & f8
        ElseIf ErrorCode = 9 Then
            Return value & " " & f9
        ElseIf ErrorCode = 10 Then
            Return value & " " & f10
        Else
            Return "Unknown error"
        End If
    End Function

    ''' <summary>
    ''' Reads the stored code. Matching is case-sensitive, and blank input returns None before the
    ''' Select.
    ''' </summary>
    Private Shared Function ConvertBalanceType(ByVal balanceType As String) As BalanceTypes
        If String.IsNullOrWhiteSpace(balanceType) Then
            Return BalanceTypes.None
        End If

        Select Case balanceType
            Case "s"
                Return BalanceTypes.Debit

            Case "h"
                Return BalanceTypes.Credit

            Case Else
                Return BalanceTypes.None
        End Select
    End Function

    ''' <summary>
    ''' None, and any value other than Debit or Credit, is stored as an empty string.
    ''' </summary>
    Private Shared Function ConvertBalanceType(ByVal balanceType As BalanceTypes) As String
        If balanceType = BalanceTypes.None Then
            Return ""
        End If

        Select Case balanceType
            Case BalanceTypes.Debit
                Return "s"
            Case BalanceTypes.Credit
                Return "h"
        End Select

        Return ""
    End Function

    ''' <summary>
    ''' Matching is case-sensitive: only lower-case "f", "m" and "p" are recognised.
    ''' </summary>
    Private Shared Function ConvertBookingType(bookingType As String) As BookingTypes
        If bookingType Is Nothing OrElse String.IsNullOrEmpty(bookingType) Then
            Return BookingTypes.None
        End If

        Select Case bookingType
            Case "f"
                Return BookingTypes.Fibu
            Case "m"
                Return BookingTypes.Accrual
            Case "p"
                Return BookingTypes.Import
            Case Else
                Return BookingTypes.None
        End Select
    End Function

    Private Shared Function ConvertBookingType(bookingType As BookingTypes) As String
        If bookingType = BookingTypes.None Then
            Return ""
        End If

        Select Case bookingType
            Case BookingTypes.Fibu
                Return "f"
            Case BookingTypes.Accrual
                Return "m"
            Case BookingTypes.Import
                Return "p"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Friend, so other classes in the assembly can parse a sub-type code. It upper-cases the input
    ''' with the invariant culture and compares it with the upper-cased codes, so matching ignores
    ''' case.
    ''' </summary>
    Friend Shared Function ConvertSubType(value As String) As BookingSubTypes
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then
            Return BookingSubTypes.None
        End If

        Select Case value.ToUpperInvariant()
            Case "kst".ToUpperInvariant()
                Return BookingSubTypes.CostCenter
            Case "kar".ToUpperInvariant()
                Return BookingSubTypes.CostType
            Case "ktr".ToUpperInvariant()
                Return BookingSubTypes.ProfitCenter
            Case "abg".ToUpperInvariant()
                Return BookingSubTypes.Demarcation
            Case Else
                Return BookingSubTypes.None
        End Select
    End Function

    ''' <summary>
    ''' Writes lower-case codes; None and unknown values give an empty string.
    ''' </summary>
    Private Shared Function ConvertSubType(value As BookingSubTypes) As String
        Select Case value
            Case BookingSubTypes.CostCenter
                Return "kst"
            Case BookingSubTypes.CostType
                Return "kar"
            Case BookingSubTypes.ProfitCenter
                Return "ktr"
            Case BookingSubTypes.Demarcation
                Return "abg"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Equal only to an object of exactly the same runtime type with the same Id, so two rows whose
    ''' Id is still 0 compare equal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing OrElse (Not Me.GetType().Equals(obj.GetType())) Then
            Return False
        End If

        Dim other As Booking = DirectCast(obj, Booking)

        Return Id = other.Id
    End Function

    ''' <summary>
    ''' Unlike Object.Equals(a, b), two Nothing arguments return False here, as does a single
    ''' Nothing; otherwise it defers to the instance Equals.
    ''' </summary>
    Public Shared Overloads Function Equals(a As Object, b As Object) As Boolean
        If b Is Nothing OrElse a Is Nothing OrElse Not a.GetType().Equals(b.GetType()) Then
            Return False
        End If

        Dim firstBooking As Booking = CType(a, Booking)
        Dim secondBooking As Booking = CType(b, Booking)

        Return firstBooking.Equals(secondBooking)
    End Function

    ''' <summary>
    ''' Hashes Id to match Equals, so a booking keeps the same hash only while its Id is unchanged.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return Id.GetHashCode()
    End Function

    ''' <summary>
    ''' Nothing sorts before any booking, and two bookings order by Id ascending. This order ignores
    ''' the DefaultSort columns named in the class attribute.
    ''' </summary>
    Public Shared Function Compare(a As Booking, b As Booking) As Integer
        If a Is Nothing Then
            If b Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        ElseIf b Is Nothing Then
            Return 1
        Else
            Return a.Id.CompareTo(b.Id)
        End If
    End Function

    ''' <summary>
    ''' A Nothing left operand gives True only when the right one is Nothing too.
    ''' </summary>
    Public Shared Operator =(objA As Booking, objB As Booking) As Boolean
        If objA Is Nothing Then
            Return objB Is Nothing
        End If

        ' Otherwise the instance Equals decides, by runtime type and Id.
        Return objA.Equals(objB)
    End Operator

    ''' <summary>
    ''' A Nothing left operand gives the opposite of =.
    ''' </summary>
    Public Shared Operator <>(objA As Booking, objB As Booking) As Boolean
        If objA Is Nothing Then
            Return objB IsNot Nothing
        End If

        Return Not objA.Equals(objB)
    End Operator

    ''' <summary>
    ''' Delegates to Compare, so a Nothing argument makes the result 1.
    ''' </summary>
    Public Function CompareTo(other As Booking) As Integer Implements IComparable(Of Booking).CompareTo
        Return Compare(Me, other)
    End Function
End Class
