' Lists calculation method kinds for COM callers under a fixed GUID. Each member carries a German
' display text in a DescriptionAttribute, which code can read by reflection.
Imports System.ComponentModel

<System.Runtime.InteropServices.GuidAttribute("9F78E760-B00F-42D3-B768-449F809261E4"), System.Runtime.InteropServices.ComVisible(True)> _
Public Enum MethodTypes


    <[Description]("Keine")> None = 0

    ''' <summary>
    ''' Values are set explicitly and not in order, so reordering members leaves their numbers
    ''' unchanged.
    ''' </summary>
    <[Description]("Methode mit Gebäudedaten")> MetBuildingData = 12

    <[Description]("Methode mit Zeitfenster")> MetWithTimeFrame = 8

    <[Description]("Methode ohne Zeitfenster")> MetWithOutTimeFrame = 2


    <[Description]("Pool-Konto")> AccountPool = 7


    <[Description]("Verteilung nach ID mit Leistungsdaten")> IDWithPerfData = 6

    <[Description]("Verteilung nach Verhältnissen")> ProportionDistribution = 9
End Enum
