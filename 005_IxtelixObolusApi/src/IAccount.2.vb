Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("EB8B5B1D-E8C3-4210-A2AC-34ED0E99752A")>
Public Interface IAccount
    ''' <summary>
    ''' Key and Id are read-only, so edits made through this interface leave an account's
    ''' identity unchanged.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: kkey_key. 2_16_3_48_14_50_66890")>
    ReadOnly Property Key As String

    <DisplayName("Id"), Description("Feld: kkey_id . 3000")>
    ReadOnly Property Id As String

    <DisplayName("Bezeichnung"), Description("Feld: kkey_typ")>
    Property Name As String

    ''' <summary>
    ''' Type is read-only and its description derives it from the three type parts. To change an
    ''' account's type, set Type1, Type2 and Type3.
    ''' </summary>
    <DisplayName("TypeFromId"), Description("Feld: kkey_typ. (type1FromKey, type2FromKey, type3FromKey)")>
    ReadOnly Property Type As Int32


    <DisplayName("Typ1 (Art)"), Description("Feld: kkey_t1 =Sam  kkey_t1=Ref  kkey_t1=Kpl 'kkey_lrs")>
    Property Type1 As Fields.Account.Type1Constants


    <DisplayName("Typ2 (Kontenliste) Ganze Kontenliste"), Description("Feld: kkey_t2. Ref=Refrenzliste  Kon=Kontenliste  Kpl=Kontenplan")>
    Property Type2 As Fields.Account.Type2Constants


    <DisplayName("Typ3 (Kontostruktur)"), Description("Feld: kkey_t3. Ne=Normal  Fa=Fasst zusammen  Sa=Sammelkonto")>
    Property Type3 As Fields.Account.Type3Constants

    <DisplayName("Referenzkey"), Description("Feld: ref_key. Reverenzkonto bei Konten die auf Referenz-Konten verweisen  'ref_key")>
    Property ReferenceKey As String

    ''' <summary>
    ''' The brackets only escape the name. It is still exposed as Group, as on AccountRange,
    ''' where it appears without brackets.
    ''' </summary>
    <DisplayName("Gruppe (typ_grp)"), Description("Feld: kkey_grp. 'typ_grp")>
    Property [Group] As String

    <DisplayName("Transferkey"), Description("Feld: kkey_trf. Beziehung mit allen anderen Konten und Kostenträgern, welche diesen Transferkey haben")>
    Property TransferKey As String

    <DisplayName("Sprache"), Description("Feld: kkey_lan. D,F,I")>
    ReadOnly Property LanguageFromKey As String

    <DisplayName("Spez. auto.Account"), Description("Feld: Automatisches ErtragsKonto, Spezielles Automatisches Konto bei Belastung die gegengebucht wird")>
    Property AutoAccount As String

    ReadOnly Property Application As Application

    <Description("Gibt die Kostenart der Zinskosten zurück.")>
    Function GetAccountInterestCosts() As Account

    <Description("Gibt die Links zone and plan.")>
    Function GetChildParentLinks(ByVal plan As Fields.LinkTables) As ChildParentLinks

End Interface
