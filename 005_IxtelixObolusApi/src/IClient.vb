Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Tabelle: def_pro. Feldnamen werden zum Teil noch vom usprünglichen Design der Tabellen_Pro übernommen
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("141A6CB8-2073-4E7A-8102-D991862635E8")>
Public Interface IClient

    ''' <summary>
    ''' Feld: dpro_key.
    ''' Key: Client
    ''' Format: Mandant_Mandant
    ''' 1_16
    ''' </summary>
    ''' <value></value>
    ''' <returns>1_16</returns>
    ''' <remarks></remarks>
    <Description("Feld: dpro_key. 1_16")>
    <DisplayName("Key")>
    ReadOnly Property Key() As String

    ''' <summary>
    ''' Feld: dpro_man. 
    ''' 1..n.
    ''' </summary>
    ''' <value></value>
    ''' <returns>16</returns>
    ''' <remarks></remarks>
    <Description("Feld: dpro_man. 16")>
    <DisplayName("Mandant")>
    ReadOnly Property Id() As Integer

    ''' <summary>
    ''' Feld: dpro_nam1. 
    ''' Text max. 30.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Schule Musterdorf</returns>
    ''' <remarks></remarks>
    <Description("Feld: dpro_nam1. Schule Musterdorf")>
    <DisplayName("Namen 1")>
    Property Name() As String

    ''' <summary>
    ''' Feld: dpro_nam2. 
    ''' Text max. 30.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Musterweg 7</returns>
    ''' <remarks></remarks>
    <Description("Feld: dpro_nam2. Musterweg 7")>
    <DisplayName("Namen 2")>
    Property AdditionalText() As String

    ''' <summary>
    ''' Feld: dpro_tstmet. 
    ''' Datum/Zeit.
    ''' </summary>
    ''' <value></value>
    ''' <returns>01.06.1997 11:15</returns>
    ''' <remarks></remarks>
    <Description("Feld: dpro_tstmet. 01.06.1997 11:15")>
    <DisplayName("Timestamp für Methoden")>
    Property MethodsExportedToFibu() As Date

    ''' <summary>
    ''' Feld: dpro_babdef. 
    ''' Char.
    ''' Monat=M, Quartal=Q, Semester=S, Jahr=J
    ''' Empty=Empty.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Q=Quartal</returns>
    ''' <remarks></remarks>
    <Description("Feld: dpro_babdef. Q=Quartal")>
    <DisplayName("Default für kleinste BAB Ber.Basis")>
    Property BABCalculationBase() As Periodicity

    ''' <summary>
    ''' Returns the corresponding application object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Application As Application

    ''' <summary>
    ''' Gibt die Liste der Geschäftsjahre zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Gibt die Liste der Geschäftsjahre zurück.")>
    ReadOnly Property BusinessYears() As BusinessYears

End Interface
