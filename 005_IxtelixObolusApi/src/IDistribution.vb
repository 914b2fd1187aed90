Imports System.Runtime.InteropServices
''' <summary>
''' Senden der Distributions Date (Umlage Datum) / Tabelle: kos_grp / Auch Methoden_Parameter genannt.
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("84C1AEBC-F7F0-43A1-AA32-DCE20D21FEA8")>
Public Interface IDistribution

    ''' <summary>
    ''' Liefert die Earnings and Costs.
    ''' Feldname in Datebase: kgrp_ea. Gruppentype Ertrag Aufwand.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Aufwand oder Ertrag</returns>
    ''' <remarks></remarks>
    Property EarningsOrCosts() As AccountCategory


    ''' <summary>
    ''' Feld: kgrp_utyp
    ''' Methodentype Methode Umlage.
    ''' </summary>
    ''' <value></value>
    ''' <returns>50=Leistungsmethode</returns>
    ''' <remarks></remarks>
    Property DistributionMethodType() As Integer

    ''' <summary>
    ''' Feld: kgrp_uid
    ''' Eindeutiger Gruppenschlüssel, welcher für Umlagen vegeben werden kann. 
    ''' Zum Beispiel, um unterschiedliche Methoden für verschiedene BAB zu schreiben, muss für jeden BAB eine andere ID vergeben werden.
    ''' </summary>
    ''' <value></value>
    ''' <returns>P0045</returns>
    ''' <remarks></remarks>
    Property DistributionId() As String

    ''' <summary>
    ''' Feld: kgrp_kalk
    ''' Flag ob die Kalkulation auf das Gruppentotal gebucht werden soll oder bei den Einzelkonten/-kostenstellen verbleiben soll.
    ''' 0=Nein (Default)  1=Ja
    ''' </summary>
    ''' <value></value>
    ''' <returns>0=Nein (Default) oder 1=Ja</returns>
    ''' <remarks></remarks>
    Property IncludeTotalGroup() As Boolean

    ''' <summary>
    ''' Liefert die Umlage-Methode. 
    ''' Feldname in Datebase: kgrp_umet. Name der Methode, welche bei einer Distribution mit diversen Methoden verwendet wird.
    ''' 1_16_1_16_M77.
    ''' </summary>
    ''' <value></value>
    ''' <returns>M77.</returns>
    ''' <remarks></remarks>
    Property DistributionMethodId() As String

    ''' <summary>
    ''' Liefert die Umlage-Kar.
    ''' Feldname in Datebase: kgrp_urow. Zeilen-Parameter einer Umlage/Aufteilung.
    ''' </summary>
    ''' <value></value>
    ''' <returns>4000.</returns>
    ''' <remarks></remarks>
    Property DistributionAccountId() As String

    ''' <summary>
    ''' Liefert die Umlage-KstKtr.
    ''' Feldname in Datebase: kgrp_ucol. Spalten-Parameter einer Umlage/Aufteilung.
    ''' </summary>
    ''' <value></value>
    ''' <returns>8104.</returns>
    ''' <remarks></remarks>
    Property DistributionCostCenterId() As String

    ''' <summary>
    ''' Übernimmt zurzeit noch:
    ''' Feld: kgrp_uart
    ''' Umlageart. Sind z.B.: uml,  db, ...
    ''' </summary>
    ''' <value></value>
    ''' <returns>uml,  db, ...</returns>
    ''' <remarks></remarks>
    Property DistributionType() As DistributionTypes

    ''' <summary>
    ''' Feld: kgrp_verh
    ''' Definiert die Verhältniszeile welche für die Verhältnisberechnungen verwendet wird. Bei der Übernahme des Kontenplanes aus Sesam/Carac/Abacus wird dieses Feld auf kgrp.kgrp_kto gesetzt. Sofern eine Linearverteilung vorgeschrieben wurde, wird die technische Zeile A101 für kgrp.kgrp_kto abgefüllt.
    ''' </summary>
    ''' <value></value>
    ''' <returns>A401 = Kar</returns>
    ''' <remarks></remarks>
    Property DistributionRatioRowId() As String

    ''' <summary>
    ''' Feld: kgrp_lei.
    ''' Macht nur bei der Performancezeile Sinn. Vereinfachung in der Oberfläche DataGrid für Buchungszeilen. Der Benutzer kann nicht erwählen, ob es Buchungszeilen für Verteilung der Lei-Daten gibt oder nicht. Falls ja, wäre das Einfüllfeld gelb, sonst Grau.
    ''' null oder 99=Alle    1=Nur Markierte
    ''' </summary>
    ''' <value></value>
    ''' <returns>null oder 99=Alle    1=Nur Markierte</returns>
    ''' <remarks></remarks>
    Property PerformanceDataFlag() As Integer

    ''' <summary>
    ''' Feld: kgrp_formel
    ''' Flag, welches auf der Zeile abgefüllt wird, ob die Entlastungsformel (0) oder die Gruppenformel (1) verwendet wird.
    ''' 0=Entlastung   1=Gruppentotal
    ''' </summary>
    ''' <value></value>
    ''' <returns>0=Entlastung   1=Gruppentotal</returns>
    ''' <remarks></remarks>
    Property FormulaDischargeGroupTotal() As FormulaTypes

    ''' <summary>
    ''' Feld: kgrp_verhflag
    ''' Flag ob eine lineare Verteilung gemacht wird wenn die Verhältniszeile null aufweist.
    ''' 0=Nein  1=Ja
    ''' </summary>
    ''' <value></value>
    ''' <returns>0=Nein oder 1=Ja</returns>
    ''' <remarks></remarks>
    Property LinearDistribution() As Boolean

End Interface
