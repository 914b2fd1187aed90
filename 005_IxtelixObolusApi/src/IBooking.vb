' Declares the COM-visible contract for one booking row. It has a read-only Key and Id and
' settable booking data: status and type, document numbers, cost type, cost and profit centre ids,
' method, amounts, balance side, dates and flags. It also exposes the related Account and Method
' objects and two read-only strings.
Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("06C4CAEB-0D5F-42DC-B96E-F8D7538B6D87")>
Public Interface IBooking
    ''' <summary>
    ''' The sample key m_1_16_1_4444 begins with m, the manual status code in Type's description. It
    ''' ends with 4444, which is the sample IdAsStr, not the numeric Id sample 134.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: rbuc_key. m_1_16_1_4444")>
    ReadOnly Property Key As String

    <DisplayName("Laufnummer"), Description("Feld: rbuc_lnr. 134")>
    ReadOnly Property Id As Integer

    <DisplayName("Laufnummer (alphanumerisch)"), Description("Feld: rbuc_num. 4444")>
    Property IdAsStr As String

    <DisplayName("Status"), Description("Feld: rbuc_sta. m=Manuell  f=Fibu p=Abgrenzung")>
    Property Type As BookingTypes

    <DisplayName("Typ"), Description("Feld: rbuc_typ. kst, ktr, abg")>
    Property SubType As BookingSubTypes

    ''' <summary>
    ''' DocumentNumber and DocumentNrAsStr are separate fields, and their samples 167 and AAA-167
    ''' share the number.
    ''' </summary>
    <DisplayName("Belegnummer (numerisch)"), Description("Feld: rbuc_belnr. 167")>
    Property DocumentNumber As Integer

    <DisplayName("Belegnummer (alphanumerisch)"), Description("Feld: rbuc_belnum. AAA-167")>
    Property DocumentNrAsStr As String

    <DisplayName("Buchungsbezeichnung"), Description("Feld: rbuc_bez. ..................")>
    Property Description As String

    <DisplayName("Buchungstext"), Description("Feld: rbuc_tex. ..................")>
    Property BookingText As String

    <DisplayName("Kostenart"), Description("Feld: rbuc_kar. 3000")>
    Property CostTypeId As String

    ''' <summary>
    ''' Its description says this field redundantly holds the kst or ktr value, next to CostCenterId
    ''' and ProfitCenterId.
    ''' </summary>
    <DisplayName("redundant Wert Kst oder Ktr"), Description("Feld: rbuc_kstktr")>
    Property CostProfitCenterId As String

    <DisplayName("Kostenstelle"), Description("Feld: rbuc_kst. 9210")>
    Property CostCenterId As String

    <DisplayName("Kostenträger"), Description("Feld: rbuc_ktr. 9502")>
    Property ProfitCenterId As String

    <DisplayName("Methode"), Description("Feld: rbuc_met. M13")>
    Property MethodKey As String

    <DisplayName("Total Buchung"), Description("Feld: rbuc_tot. 865.35")>
    Property Total As Double

    <DisplayName("Restbetrag nach Verteilung"), Description("Feld: rbuc_rest. 0")>
    Property BalanceAfterDistribution As Double

    <DisplayName("Soll/Haben-Flag"), Description("Feld: rbuc_shf. S H")>
    Property BalanceType As BalanceTypes

    ''' <summary>
    ''' Go by the field, not the property name: PeriodDate is stored in rbuc_beldat and DocumentDate
    ''' in rbuc_bucdat.
    ''' </summary>
    <DisplayName("Belegdatum (Periodendatum)"), Description("Feld: rbuc_beldat. 05.01.1997")>
    Property PeriodDate As Date

    <DisplayName("Buchungsdatum (Wann Buchung erfasst)"), Description("Feld: rbuc_bucdat. 30.12.1996")>
    Property DocumentDate As Date

    ''' <summary>
    ''' Journalized and Distributed are Booleans over fields described as 1 or 0.
    ''' </summary>
    <DisplayName("Journalisierung"), Description("Feld: rbuc_jou. 1=Jounalisiert  0=Nein")>
    Property Journalized As Boolean

    <DisplayName("Verteilung"), Description("Feld: rbuc_ver. 1=Ja  0=Nein")>
    Property Distributed As Boolean

    <DisplayName("Errorcode"), Description("Feld: rbuc_err. Buchung nicht verteilt  (0=OK)")>
    Property ErrorCode As Integer

    <DisplayName("Belegindex"), Description("Feld: rbuc_belind. 0")>
    Property DocumentIndex As String

    ''' <summary>
    ''' Holds the ext_lnr number of a def_extd row, which is the same field IFibuConnection exposes
    ''' as Id.
    ''' </summary>
    <DisplayName("Fibu-Verzeinis-Nummer"), Description("Feld: rbuc_eln. >def_extd > ext_lnr")>
    Property FibuDirectoryNumber As Integer

    <DisplayName("Erfassungsdatum (-)"), Description("Feld: rbuc_erfdat. 11.12.1996")>
    Property CreationDate As Date

    <DisplayName("Benutzername"), Description("Feld: rbuc_userName. Benutzer der die Buchung erstellt oder als letztes geändert hat.")>
    Property LastChangedUserName As String

    <DisplayName("ID  für Zusammenführung"), Description("Feld: rbuc_id. Leistungsdaten-ID")>
    Property MergeId As String

    ''' <summary>
    ''' Canceled is typed String, not Boolean.
    ''' </summary>
    <DisplayName("Storniert"), Description("Feld: rbuc_sto. ...")>
    Property Canceled As String

    <DisplayName("SourceId"), Description("Feld: rbuc_SourceId. Eindeutiger Key aus der angehängten Fibu. Wird zur zeit nur von der Mirus REST API verwendet")>
    Property SourceId As String

    '--------------------------------------[ ]-----------------------------------------------------------------------
    ReadOnly Property Application As Application

    ''' <summary>
    ''' CostType, CostProfitCenter and Method are settable objects next to the CostTypeId,
    ''' CostProfitCenterId and MethodKey strings, so a caller can assign either form.
    ''' </summary>
    <Description("Gibt die angegebene Kostenart zurück.")>
    Property CostType As Account

    <Description("Gibt den angegebenen Kostenträger zurück.")>
    Property CostProfitCenter As Account

    <Description("Gibt die angegebene Methode zurück.")>
    Property Method As Method

    '--------------------------------------[ ]-----------------------------------------------------------------------
    ReadOnly Property BalanceTypeStr As String
    ReadOnly Property KstKtrMethod As String

End Interface
