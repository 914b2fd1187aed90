' Declares the COM-visible enumerations the API uses for account categories and kinds, period
' groups, BAB status and types, booking kinds, border lines, design node kinds, distributions,
' bookkeeping systems, formula kinds and transfer codes. Each enum carries a fixed Guid so COM
' clients keep a stable type identity. Many members carry a German DescriptionAttribute or a
' TxDescription attribute, which code reading attributes by reflection can show as a label.
' Several enums use power-of-two values so that members can be combined with Or. COM clients pass
' these members as plain numbers, so changing an existing value changes what stored or passed
' numbers mean.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<ComVisible(True)>
<Guid("5C981ADA-5E16-48C8-A9AE-A79F69DD481D")>
Public Enum AccountCategory
    <Description("Keine")>
    None = 0
    <Description("Kosten")>
    Costs = 1
    <Description("Ertrag")>
    Earnings = 2
End Enum

<Flags>
<ComVisible(True)>
<Guid("05E26E6D-27CB-45DB-AC3E-BAAFB04A0F9B")>
Public Enum AccountSubTypes
    <Description("Keine")>
    None = 0
    <Description("Vorkostenstelle")>
    PreliminaryCostCenter = 1
    <Description("Hauptkostenstelle")>
    PrimaryCostCenter = 2
    <Description("Hilfskostenstelle")>
    ServiceCostCenter = 4
    <Description("Aufwand")>
    ExpenseCostType = 8
    <Description("Ertrag")>
    RevenueCostType = 16
End Enum

<Flags>
<ComVisible(True)>
<Guid("B5AF4958-7666-47B9-857F-9C3CEE5C08BE")>
Public Enum AccountTypes
    <Description("Keine")>
    None = 0
    <Description("Kostenstelle")>
    CostCenter = 1
    <Description("Kostenart")>
    CostType = 2
    <Description("Kostenträger")>
    ProfitCenter = 4
End Enum

<ComVisible(True)>
<Guid("85E53F05-AE18-4DDB-95BE-AF77B68D34EA")>
Public Enum BabGroupsOfPeriods
    ''' <summary>
    ''' The values are bit masks that do not overlap: AllMonths is the lowest 18 bits, AllQuarters
    ''' the next 6 and AllSemesters the next 3. All equals the Or of the three groups, 262143 +
    ''' 16515072 + 117440512 = 134217727.
    ''' </summary>
    AllMonths = 262143
    AllQuarters = 16515072
    AllSemesters = 117440512
    All = 134217727
End Enum

<ComVisible(True)>
<Description("Verfügbare BAB-Statusse.")>
<Guid("C260B71D-4C8D-4482-92C1-4FAB0A5E0C98")>
Public Enum BabStatus
    None = 0
    NotCalculated = 1
    PartlyCalculated = 2
    Calculated = 3
End Enum

<ComVisible(True)>
<Description("Verfügbare BAB Typen.")>
<Guid("94AEA0E4-7C36-45A8-BA1A-620B951F7649")>
Public Enum BabTypes
    <Description("BAB (Betriebsabrechnungsbogen)")>
    Bab = 1
    <Description("Budget BAB (Betriebsabrechnungsbogen)")>
    Budget = 2
    ''' <summary>
    ''' None is declared last but still has the value 0, so a BabTypes variable that was never set
    ''' reads as None.
    ''' </summary>
    <Description("Unbekannt")>
    None = 0
End Enum

<ComVisible(True)>
<Guid("6F383FBA-C490-456A-99FA-7F889C3CD71F")>
Public Enum BalanceTypes
    ''' <summary>
    ''' The TxDescription arguments are passed to the translation library; the last argument is the
    ''' German fallback text. Browsable(False) keeps None out of designers and property grids.
    ''' </summary>
    <Ixtelix.TextTranslation.TxDescription(21, "", 161, 12, "Keine")>
    <Browsable(False)>
    None = 0
    <Ixtelix.TextTranslation.TxDescription(21, "", 34, 6, "Soll")>
    Debit = 1
    <Ixtelix.TextTranslation.TxDescription(21, "", 34, 7, "Haben")>
    Credit = 2
End Enum

<ComVisible(True)>
<Guid("48FAEBC4-D88A-47A0-9619-0559814572A3")>
Public Enum BookingSubTypes
    <Ixtelix.TextTranslation.TxDescription(21, "", 161, 12, "Keine")>
    <Browsable(False)>
    None = 0
    <Ixtelix.TextTranslation.TxDescription(21, "", 45, 5, "Kostenstelle")>
    CostCenter = 1
    <Ixtelix.TextTranslation.TxDescription(21, "", 45, 4, "Kostenart")>
    CostType = 2
    <Ixtelix.TextTranslation.TxDescription(21, "", 45, 6, "Kostenträger")>
    ProfitCenter = 4
    <Ixtelix.TextTranslation.TxDescription(21, "", 402, 15, "Abgrenzung")>
    Demarcation = 8
End Enum

<ComVisible(True)>
<Guid("5EA139FC-2259-4B09-8E37-A67180184785")>
Public Enum BookingTypes
    <Ixtelix.TextTranslation.TxDescription(21, "", 161, 12, "Keine")>
    <Browsable(False)>
    None = 0
    <Ixtelix.TextTranslation.TxDescription(21, "", 111, 7, "Fibu")>
    <Browsable(False)>
    Fibu = 1
    <Ixtelix.TextTranslation.TxDescription(21, "", 402, 15, "Abgrenzung")>
    Accrual = 2
    <Ixtelix.TextTranslation.TxDescription(21, "", 402, 14, "Import")>
    Import = 4
End Enum

<ComVisible(True)>
<Guid("05DBA21B-7CE3-41E8-95C2-D38855D36619")>
Public Enum BorderLineTypes
    None = 0
    Thin = 1
    ''' <summary>
    ''' Brackets are needed because Double is a Visual Basic keyword.
    ''' </summary>
    [Double] = 2
    Thick = 3
End Enum

<ComVisible(True)>
<Description("Liste der verfügbaren Node-Unter-Typen.")>
<Guid("A2A6A988-4218-4C98-A284-122959A16A54")>
Public Enum DesignNodeSubTypes
    <Description("Kein")>
    None = 0
    <Description("Kostenstelle (kst)")>
    CostCenter = 1
    <Description("Kostenart (kar)")>
    CostType = 2
    <Description("Kostenträger (ktr)")>
    ProfitCenter = 3
    <Description("Gruppe (tit)")>
    Group = 4
    <Description("Umlage (uml)")>
    Distribution = 5
    <Description("Rohbuchung (roh)")>
    RawBooking = 6
    <Description("Total (tot)")>
    Total = 7
    <Description("Leistungsdaten (pfd)")>
    PerformanceData = 8
    <Description("Total Prozent (pro)")>
    TotalPercent = 9
End Enum

<Flags>
<ComVisible(True)>
<Description("Liste der verfügbaren Node-Typen.")>
<Guid("5910BBC3-B8B0-48D1-B5F9-6AFDC75482C1")>
Public Enum DesignNodeTypes
    <Description("Kein")>
    None = 0
    <Description("Gruppe")>
    Group = 1
    <Description("Konto / Kostenstelle / Kostenträger (kar/kst/ktr)")>
    Account = 2
    <Description("Umlage")>
    Distribution = 4
    <Description("Total")>
    Total = 8
    <Description("Spezielle Zeilen/Spalten")>
    Special = 16
    <Description("Leerzeile / Leerspalte")>
    Empty = 32
    <Description("Manuelle Zeile / Kommentar")>
    Manual = 64
    <Description("Leistungsdaten")>
    PerformanceData = 128
    <Description("Total Prozent")>
    TotalPercent = 256
End Enum

<ComVisible(True)>
<Description("Verfügbare BAB Typen.")>
<Guid("5D076592-4A8A-4006-8E2C-7E09BD880FAF")>
Public Enum DesignType
    <Description("Design für BAB (Betriebsabrechnungsbogen)")>
    BabDesign = 1
    <Description("Design für Budget BAB (Betriebsabrechnungsbogen)")>
    BudgetDesign = 2
    <Description("Gemeinsames Design für BAB und Budget")>
    BabBudgetDesign = 3
    <Description("Unbekannt")>
    None = 0
End Enum

<ComVisible(True)>
<Guid("AF7598DC-1C9D-4E43-AC8F-CFF56D078EA4")>
Public Enum DistributionTypes
    <Description("Keine")>
    None = 0
    <Description("Umlage (uml)")>
    Distribution = 1
    <Description("Deckungsbeitrag (db)")>
    ContributionMargin = 2
End Enum

<ComVisible(True)>
<Guid("72C2B798-0671-420A-AA5F-7F33230D9F05")>
Public Enum FibuTypes
    None = 0
    Sesam = 1
    Mirus = 2
    WW = 3
    Abacus = 5
    Topal = 6
    MirusRest = 7
    fd3 = 8
End Enum

<ComVisible(True)>
<Guid("7EA519EE-DAD4-46AD-941C-DD23B86D5379")>
Public Enum FormulaTypes
    Discharge = 0
    GroupTotal = 1
    Both = 2
End Enum

''' <summary>
''' Codes of IAccount.TransferCode (Feld kkon_upd).
''' </summary>
<ComVisible(True)>
<Guid("393E0AF4-E298-4C16-B7CD-805764AF1E3E")>
Public Enum TransferCodes
    <Description("übernommen")>
    TaxCodeExport = 1
End Enum
