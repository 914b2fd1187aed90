Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <summary>
''' Knoten / Tabelle: kos_grp
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("352FEE3F-70F9-49F3-A871-55F7CD2E0263")>
Public Interface IDesignNode

    ''' <summary>
    ''' Key der Tabelle
    ''' Feld: kgrp_key. 
    ''' 1_16_1_5.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1_16_1_5_510_1</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_key. 1_16_1_5_510_1")>
    <DisplayName("Key")>
    ReadOnly Property Key() As String

    ''' <summary>
    ''' Feld: kgrp_kto.
    ''' Gruppen-Nr/Konto-Nr.
    ''' </summary>
    ''' <value></value>
    ''' <returns>510.</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_kto. 510")>
    <DisplayName("Konto")>
    Property Id() As String

    ''' <summary>
    ''' Feld: kgrp_gru.
    ''' Hier wird 100%ig die Gruppen-Nr eingetragen als interne Pointer-Referenz.
    ''' </summary>
    ''' <value></value>
    ''' <returns>51</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_gru. 51")>
    <DisplayName("Gruppe")>
    Property ParentId() As String

    ''' <summary>
    ''' Das Feld kgrp_num gibt den Type des Knotens an:
    ''' 1 bis 3 werden beim Einlesen von der Datenschicht automatisch gesetzt,und nicht in der Oberfläche zur Sedezierung angeboten.
    ''' 4 und 14 sind die verschiedenen Nodes mit kostenstellenleiter.
    ''' 5 und 6 sind die autofields die automatisch den oberen Knoten und dessen Kommentar in den unteren Knoten einfügt.
    ''' 7 und 8 sind die Leerzeilen oder Lerrespalten.
    ''' 9 und 10 beinhalten die kumulative Datenzeile bei BR (Verlaufsentwicklung)
    ''' 11 und 12 beinhalten die Performance (Leisungsdaten) Spalte / Zeile.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Type: 1 = Group, 3 = Account, 5 = Distribution (Umlage), 7 = Total, 9 = Special (Spezielle Spalten am Anfang), 11 = Leer-Zeile oder -Spalte, 13 = Manual, 15 = Performance Data, 17 = Total Percent</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_num. Type: 1 = Group, 3 = Account, 5 = Distribution (Umlage), 7 = Total, 9 = Special (Spezielle Spalten am Anfang), 11 = Leer-Zeile oder -Spalte, 13 = Manual, 15 = Performance Data, 17 = Total Percent")>
    <DisplayName("Typ")>
    Property Type() As DesignNodeTypes

    ''' <summary>
    ''' Feld: kgrp_typ. Gemeint ist damit z.B. Type Verfügbarkeitszeilen, Aufteilungs-, Verteilzeilen...
    ''' </summary>
    ''' <value></value>
    ''' <returns>kar</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_typ. kar")>
    <DisplayName("SupTyp")>
    Property SubType() As DesignNodeSubTypes

    ''' <summary>
    ''' Feld: kgrp_bez.
    ''' Gruppen-/Kontobezeichnung
    ''' </summary>
    ''' <value></value>
    ''' <returns>.....</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_bez. ...")>
    <DisplayName("Bezeichnung")>
    Property Name() As String

    ''' <summary>
    ''' Feld: kgrp_lev
    ''' Sichtbare Struktur der Gruppenebenen 
    ''' </summary>
    ''' <value></value>
    ''' <returns>999=Konto</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_lev. 3      (999=Konto)")>
    <DisplayName("Level")>
    Property Level() As Integer

    ''' <summary>
    ''' Feld: kgrp_bud.
    ''' Wenn es sich um ein gemeinsames Design handelt, kann der Benutzer hier abfüllen, in welchem BAB/Budget der Eintrag erscheinen soll. 
    ''' 0=beide, 1=BAB, 2=Budget
    ''' </summary>
    ''' <value></value>
    ''' <returns>0=Beide 1=Ist 2=Budget</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_bud. Wenn gemeinsames Design dann kann angegeben werden in welchem BAB der Eintrag erscheinen soll. 0=Beide, 1=Ist, 2=Budget")>
    <DisplayName("ShowIn")>
    Property ShowIn() As ShowIn

    ''' <summary>
    ''' Feld: kgrp_dru1.
    ''' Text max. 60.
    ''' Drucbemerkung für Zeilen die nicht konvertiert werden können.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Wieso</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_dru1. Wieso")>
    <DisplayName("Druckbemerkung 1")>
    Property Description1() As String

    ''' <summary>
    ''' Feld: kgrp_dru2.
    ''' Text max. 60.
    ''' Drucbemerkung für Zeilen die nicht konvertiert werden können.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Deshalb</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_dru2. Deshalb")>
    <DisplayName("Druckbemerkung 2")>
    Property Description2() As String

    ''' <summary>
    ''' Feld: kgrp_hv.
    ''' h=horizontal(Zeilen)
    ''' v=vertikal(Spalten)
    ''' </summary>
    ''' <value></value>
    ''' <returns>h=Horiz  v=Vertik</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_hv. h=Horiz  v=Vertik")>
    <DisplayName("Horizontal/Vertikal")>
    Property Orientation() As Orientation

    ''' <summary>
    ''' Feld: kgrp_flag.
    ''' Nieveau/Ebene einer Gruppe mit kleinem Buchstaben.
    ''' Unterteilung von Gruppenung in Untergruppe...
    ''' 1=Expand
    ''' </summary>
    ''' <returns>Expand(1) ODER NOT Expand(0)</returns>
    <Description("Feld: kgrp_flag. 1=expand")>
    <DisplayName("Expand-Flag")>
    Property Expand() As Boolean

    ''' <summary>
    ''' Feld: kgrp_sor.
    ''' </summary>
    ''' <value></value>
    ''' <returns>.</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_sor. Einfüge Position entspricht der Reihenfolge des hinzufügens.")>
    <DisplayName("Positionen")>
    Property Position() As Integer

    ''' <summary>
    ''' Feld: kgrp_sorbab.
    ''' </summary>
    ''' <value></value>
    ''' <returns>.</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_sorbab. Laufnummer")>
    <DisplayName("Sort für BAB-Aufbau")>
    Property Order() As Integer

    ''' <summary>
    ''' Feld: kgrp_tit.
    ''' Integer ungleich 0 wenn eine autofield definiert ist.
    ''' </summary>
    ''' <value></value>
    ''' <returns>5</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_tit. 5")>
    <DisplayName("Titel-Key (Designer-Nr) = kos_grt.kgrt_num")>
    Property DesignId() As Integer

    ''' <summary>
    ''' Feld: kgrp_ans. 
    ''' Welches View_flets existieren
    ''' </summary>
    ''' <value></value>
    ''' <returns>1000111011</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_ans. 1000111011")>
    <DisplayName("Ansicht")>
    Property ViewsString() As String

    ''' <summary>
    ''' Feld: kgrp_rl
    ''' Rahmenlinien/Bordure links b/2/1/0
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_rl")>
    <DisplayName("Rahmen links")>
    Property BorderLeft() As Integer

    ''' <summary>
    ''' Feld: kgrp_rr
    ''' Rahmenlinien/Bordure rechts b/2/1/0
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_rr")>
    <DisplayName("Rahmen rechts")>
    Property BorderRight() As Integer

    ''' <summary>
    ''' Feld: kgrp_ro
    ''' Rahmenlinien/Bordure oben b/2/1/0
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_ro")>
    <DisplayName("Rahmen oben")>
    Property BorderTop() As Integer

    ''' <summary>
    ''' Feld: kgrp_ru
    ''' Rahmenlinien/Bordure unten b/2/1/0
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_ru")>
    <DisplayName("Rahmen unten")>
    Property BorderBottom() As Integer

    ''' <summary>
    ''' Feld: kgrp_bgcol
    ''' Hintergrundfarbe
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_bgcol")>
    <DisplayName("Background Col")>
    Property BackColorId() As Integer

    ''' <summary>
    ''' Feld: kgrp_textcol
    ''' Schriftfarbe
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_textcol")>
    <DisplayName("Text Col")>
    Property FontColorId() As Integer

    ''' <summary>
    ''' Feld: kgrp_bold
    ''' Fettschrift
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_bold")>
    <DisplayName("Fett")>
    Property Bold() As Integer

    ''' <summary>
    ''' Feld: kgrp_kursiv
    ''' Kursiv
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_kursiv")>
    <DisplayName("Kursiv")>
    Property Italic() As Integer

    ''' <summary>
    ''' Feld: kgrp_untstr
    ''' Unterstrichen
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_untstr")>
    <DisplayName("Unterstrichen")>
    Property Underline() As Integer

    ''' <summary>
    ''' Feld: kgrp_fontsize
    ''' Schriftgrösse des Textes
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_fontsize")>
    <DisplayName("Textgrösse")>
    Property FontSize() As Integer

    ''' <summary>
    ''' Feld: kgrp_fontart
    ''' Schriftart des Textes
    ''' </summary>
    ''' <value></value>
    ''' <returns>...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_fontart")>
    <DisplayName("Schriftart")>
    Property FontType() As String

    ''' <summary>
    ''' Feld: kgrp_ea.
    ''' Type:
    ''' E=Ertrag A=Aufwand.
    ''' Gruppentype Ertrag Aufwand.
    ''' </summary>
    ''' <value></value>
    ''' <returns>e=Ertrag a=Aufwand - s=soll H=haben</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_ea. e=Ertrag a=Aufwand >> s=soll H=haben")>
    <DisplayName("Gruppetyp (E9: eh+ es- as- ah+)")>
    Property EarningsOrCosts() As AccountCategory

    ''' <summary>
    ''' Feld: kgrp_kslk.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1_17_1_14</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_kslk. 1_17_1_14")>
    <DisplayName("Kostenstellenleiter Key")>
    Property CostcenterManagerKey() As String

    ''' <summary>
    ''' Feld: kgrp_stu.
    ''' Stufe (bis zu welcher Konten- und Kostenstellengliedkte werden bei der kumulativen Methode addiert)
    ''' </summary>
    ''' <value></value>
    ''' <returns>2</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_stu. 2")>
    <DisplayName("DB-Stufe")>
    Property ContributionMarginLevel() As Integer

    ''' <summary>
    ''' Feld: kgrp_vkhk. Welche Kostenstellen sind Vor- oder Hauptkostenstellen.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1=Vor  2=Hau  3=Hil</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_vkhk. 1=Vor 2=Hau 3=Hil")>
    <DisplayName("Vor-,Haupt-,Hilfs-KST")>
    Property AccountSubType() As AccountSubTypes

    ''' <summary>
    ''' Feld: kgrp_utyp
    ''' Methodentype Methode Umlage.
    ''' </summary>
    ''' <value></value>
    ''' <returns>50=Leistungsmethode</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_utyp. 50=Leistungsmethode")>
    <DisplayName("Umlage-Methodentyp")>
    Property DistributionMethodType() As Integer

    ''' <summary>
    ''' Feld: kgrp_uid
    ''' Eindeutiger Gruppenschlüssel, welcher für Umlagen vegeben werden kann. 
    ''' Zum Beispiel, um unterschiedliche Methoden für verschiedene BAB zu schreiben, muss für jeden BAB eine andere ID vergeben werden.
    ''' </summary>
    ''' <value></value>
    ''' <returns>P0045</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_uid. P0045")>
    <DisplayName("UmlageID")>
    Property DistributionId() As String

    ''' <summary>
    ''' Feld: kgrp_kalk
    ''' Flag ob die Kalkulation auf das Gruppentotal gebucht werden soll oder bei den Einzelkonten/-kostenstellen verbleiben soll.
    ''' 0=Nein (Default)  1=Ja
    ''' </summary>
    ''' <value></value>
    ''' <returns>0=Nein (Default) oder 1=Ja</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_kalk. 0=Nein (Default)  1=Ja")>
    <DisplayName("Kalkulation ins Gruppentotal")>
    Property IncludeTotalGroup() As Boolean

    ''' <summary>
    ''' Feld: kgrp_entl
    ''' Flag ob die Entlastung funktion oder nicht
    ''' null oder 0=Nein  1=Ja
    ''' </summary>
    ''' <value></value>
    ''' <returns>Nein (0 - Default) oder Ja (1)</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_entl. null oder 0=Nein    1=Ja")>
    <DisplayName("Entlastung der Zeile")>
    Property DischargeOfRow() As Boolean

    ''' <summary>
    ''' Feld: kgrp_von
    ''' Start-Textstring eines Totals.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Kst 8100</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_von. Kst 8100")>
    <DisplayName("Total von")>
    Property TotalOf() As String

    ''' <summary>
    ''' Feld: kgrp_bis
    ''' Ende-Textstring eines von-bis Totals.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Ktr 9032</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_bis. Ktr 9032")>
    <DisplayName("Total bis")>
    Property TotalTo() As String

    ''' <summary>
    ''' Liefert die Umlage-Methode. 
    ''' Feldname in Datebase: kgrp_umet. Name der Methode, welche bei einer Distribution mit diversen Methoden verwendet wird.
    ''' 1_16_1_16_M77.
    ''' </summary>
    ''' <value></value>
    ''' <returns>M77.</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_umet. M77")>
    <DisplayName("Umlage-Methode")>
    Property DistributionMethodId() As String

    ''' <summary>
    ''' Liefert die Umlage-Kar.
    ''' Feldname in Datebase: kgrp_urow. Zeilen-Parameter einer Umlage/Aufteilung.
    ''' </summary>
    ''' <value></value>
    ''' <returns>4000.</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_urow. 4000")>
    <DisplayName("Umlage-Kar")>
    Property DistributionAccountId() As String

    ''' <summary>
    ''' Liefert die Umlage-KstKtr.
    ''' Feldname in Datebase: kgrp_ucol. Spalten-Parameter einer Umlage/Aufteilung.
    ''' </summary>
    ''' <value></value>
    ''' <returns>8104.</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_ucol. 8104")>
    <DisplayName("Umlage-KstKtr")>
    Property DistributionCostCenterId() As String

    ''' <summary>
    ''' Übernimmt zurzeit noch:
    ''' Feld: kgrp_uart
    ''' Umlageart. Sind z.B.: uml,  db, ...
    ''' </summary>
    ''' <value></value>
    ''' <returns>uml,  db, ...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_uart. uml,  db, ...")>
    <DisplayName("Umlageart")>
    Property DistributionType() As DistributionTypes

    ''' <summary>
    ''' Feld: kgrp_verh
    ''' Definiert die Verhältniszeile welche für die Verhältnisberechnungen verwendet wird. Bei der Übernahme des Kontenplanes aus Sesam/Carac/Abacus wird dieses Feld auf kgrp.kgrp_kto gesetzt. Sofern eine Linearverteilung vorgeschrieben wurde, wird die technische Zeile A101 für kgrp.kgrp_kto abgefüllt.
    ''' </summary>
    ''' <value></value>
    ''' <returns>A401 = Kar</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_verh. A401 = Kar")>
    <DisplayName("Verhältniszeile für Umlage")>
    Property DistributionRatioRowId() As String

    ''' <summary>
    ''' Feld: kgrp_lei.
    ''' Macht nur bei der Performancezeile Sinn. Vereinfachung in der Oberfläche DataGrid für Buchungszeilen. 
    ''' Der Benutzer kann nicht erwählen, ob es Buchungszeilen für Verteilung der Lei-Daten gibt oder nicht. 
    ''' Falls ja, wäre das Einfüllfeld gelb, sonst Grau.
    ''' null oder 99=Alle    1=Nur Markierte
    ''' </summary>
    ''' <value></value>
    ''' <returns>null oder 99=Alle    1=Nur Markierte</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_lei. null oder 99=Alle    1=Nur Markierte")>
    <DisplayName("Leistungsdatenflag")>
    Property PerformanceDataFlag() As Integer

    ''' <summary>
    ''' Feld: kgrp_formel
    ''' Flag, welches auf der Zeile abgefüllt wird, ob die Entlastungsformel (0) oder die Gruppenformel (1) verwendet wird.
    ''' 0=Entlastung   1=Gruppentotal
    ''' </summary>
    ''' <value></value>
    ''' <returns>0=Entlastung   1=Gruppentotal</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_formel. 0=Entlastung   1=Gruppentotal")>
    <DisplayName("Entlastungsformel / Gruppenformel")>
    Property FormulaDischargeGroupTotal() As FormulaTypes

    ''' <summary>
    ''' Feld: kgrp_verhflag
    ''' Flag ob eine lineare Verteilung gemacht wird wenn die Verhältniszeile null aufweist.
    ''' 0=Nein  1=Ja
    ''' </summary>
    ''' <value></value>
    ''' <returns>Nein (0) oder Ja (1)</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_verhflag. 0=Nein  1=Ja")>
    <DisplayName("Lineare Verteilung wenn Verhältnis fehlt")>
    Property LinearDistribution() As Boolean

    ''' <summary>
    ''' Feld: kgrp_pos.
    ''' Liefert die Anzahl Leerzeilen aus.
    ''' </summary>
    ''' <value></value>
    ''' <returns>9</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_pos. 9")>
    <DisplayName("Anz.Leerzei,-spa / Total-Typ")>
    Property NumberOfBlankLines() As Integer

    ''' <summary>
    ''' This is used by Mirus to find the AccountNumber. It is ONLY an exact copy of the AccountNumber as it is in the FIBU. We are NOT responsable for the content of this field.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_SourceId. Eindeutiger Key aus der Fibu, dessen Kontenplan übernommen wird. Zurzeit nur von Mirus Verwendet.")>
    <DisplayName("SourceId")>
    Property SourceId() As String

    ''' <summary>
    ''' This is used by Mirus. It is ONLY an exact copy of the Parent to find the rightafs for this node. We are NOT responsable for the content of this field.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrp_SourceParentId. Key des übergeordneten Elements so wie es aus der Fibu übernommen wurde. Zurzeit nur von Mirus verwendet.")>
    <DisplayName("SourceParentId")>
    Property SourceParentId() As String

    ''' <summary>
    ''' Returns the corresponding application object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Application As Application

    ''' <summary>
    ''' Freigabe resp. Sperrung einer Zeile oder Spalte.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Freigabe resp. Sperrung einer Zeile oder Spalte.</returns>
    ''' <remarks></remarks>
    Property Visible() As Boolean

    ''' <summary>
    ''' ParentNode gibt use an Objekt des Gruppenknotens zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ParentNode() As DesignNode

    ''' <summary>
    ''' Liefert das Objekt entsprechend dem Typ.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property [Object] As Object



    ''' <summary>
    ''' Die Gruppenknotenauflistung eines Gruppenknotens.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Nodes() As DesignNodes

    ''' <summary>
    ''' Format-Objekt. Liefert die Formatierungsinformationen eines Designknotens zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Format() As Format

    ''' <summary>
    ''' Verweis auf den primären View-Knoten. Liefert DesignNodeView zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property View() As DesignView

    ''' <summary>
    ''' Verweis auf den Designer-Knoten.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Design() As Design

    ''' <summary>
    ''' Returns the corresponding CostCenterManager object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property CostCenterManager() As CostCenterManager

End Interface
