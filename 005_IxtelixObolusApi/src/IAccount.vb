' Defines the COM interface through which clients read and edit one account record. Each
' DescriptionAttribute names the table field behind the property and shows a sample value, such as
' a key built from underscore-separated parts or an account number. The interface also exposes
' linked objects, namely the method, the cost center manager, a default account and the owning
' Application. The Key property can only be read, while the account number (Id) can be set.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<ComVisible(True)>
<Guid("82461247-5970-4A2A-8FF2-2BD477892825")>
Public Interface IAccount
    <Description("Gibt die Methode zurück oder setzt diese.")>
    Property Method As Method

    Property DefaultAccount As Account

    <Description("Gibt den Kostenstellenleiter zurück oder setzt diesen.")>
    Property CostCenterManager As CostCenterManager

    <DisplayName("Key")>
    <Description("Feld: kkpl_key. 1_16_1_3000")>
    ReadOnly Property Key As String

    <DisplayName("Kontonummer (kar)")>
    <Description("Feld: kkpl_num. 3000")>
    Property Id As String

    <DisplayName("Bezeichnung")>
    <Description("Feld: kkpl_bez. xyz")>
    Property Name As String

    <DisplayName("Text")>
    <Description("Feld: kkpl_tex. .............")>
    Property Description As String

    <DisplayName("Kostenplan")>
    <Description("Feld: kkpl_typ. kar, kst, ktr, met")>
    Property Type As AccountTypes

    <DisplayName("Typ")>
    <Description("Feld: kkpl_vkhk. vk, hk")>
    Property SubType As AccountSubTypes

    <DisplayName("Methode (Default)")>
    <Description("Feld: kkpl_met. M1")>
    Property MethodId As String

    <DisplayName("Status")>
    <Description("Feld: kkon_sta. 0=kos_kon 1=mit kos_kpl")>
    Property IsActive As Boolean

    <DisplayName("DB-Stufe")>
    <Description("Feld: kkpl_stu. 1")>
    Property ContributionMarginLevel As Integer

    <DisplayName("Code bei Fibu-Uebrnahme")>
    <Description("Feld: kkon_upd. 1=übernommen  2=Leiche")>
    Property TransferCode As Integer

    <DisplayName("Kostenstellenleiter Key")>
    <Description("Feld: kkpl_kslk. 1_17_1_14")>
    Property CostCenterManagerKey As String

    <DisplayName("Total Kar")>
    <Description("Feld: kkpl_tot. 38000.65")>
    Property Total As Double

    <DisplayName("Total Aufwand KstKtr")>
    <Description("Feld: kkpl_auf. 10500")>
    Property Expense As Double

    <DisplayName("Total Ertrag KstKtr")>
    <Description("Feld: kkpl_ert. 32690")>
    Property Revenue As Double

    <DisplayName("SourceId")>
    <Description("Feld: kkon_SourceId. Eindeutiger Key aus der angehängten Fibu. Wird zur zeit nur von der Mirus REST API verwendet")>
    Property SourceId As String

    ReadOnly Property Application As Application

End Interface
