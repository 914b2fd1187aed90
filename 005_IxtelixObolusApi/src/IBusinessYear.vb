Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Geschäftsjahr. / Tabelle: kos_ges
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("1B453D08-3CAC-4CDE-A0EF-3604F251F4BA")>
Public Interface IBusinessYear

    ''' <summary>
    ''' Feld: kges_key.
    ''' Dies ist der Primary Key der Tabelle kos_ges.
    ''' 1_16_1.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1_16_1</returns>
    ''' <remarks></remarks>
    <Description("Feld: kges_key. 1_16_1")>
    <DisplayName("Key")>
    ReadOnly Property Key() As String

    ''' <summary>
    ''' Feld: kges_ges.
    ''' Wenn man mehrere Geschäftsjahre pflegen will, wird über das Feld kges_ges ein Geschäftsjahr identifiziert.
    ''' 1.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1</returns>
    ''' <remarks></remarks>
    <Description("Feld: kges_ges. 1")>
    <DisplayName("GJ")>
    ReadOnly Property Id() As Integer

    ''' <summary>
    ''' Feld: kges_beg.
    ''' Datum vom 1. Tag des 1. Monats des gewählten Geschäftsjahres.
    ''' 01.11.1995.
    ''' </summary>
    ''' <value></value>
    ''' <returns>01.11.1995</returns>
    ''' <remarks></remarks>
    <Description("Feld: kges_beg. 01.11.1995")>
    <DisplayName("Beginn GJ")>
    Property Beginning() As Date

    ''' <summary>
    ''' Feld: kges_end.
    ''' Datum des letzten Tages des letzten Monats des Geschäftsjahres. 
    ''' 31.12.1996.
    ''' </summary>
    ''' <value></value>
    ''' <returns>31.12.1996</returns>
    ''' <remarks></remarks>
    <Description("Feld: kges_end. 31.12.1996")>
    <DisplayName("Ende GJ")>
    Property Ending() As Date

    ''' <summary>
    ''' Feld: kges_tstbm.
    ''' Letztes übernahmedatum der Buchungen aus der Fibu.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: kges_tstbm. Letztes übernahmedatum der Buchungen aus der Fibu")>
    <DisplayName("LastDateImportBookings")>
    Property LastDateImportBookings() As Date

    ''' <summary>
    ''' Returns the corresponding application object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Application As Application

    ''' <summary>
    ''' Name of the current business year. Component of BusinessYearId.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Name() As String

    ''' <summary>
    ''' Gibt die Anzahl monate zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property CountOfMonths() As Integer

    ''' <summary>
    ''' Gibt die Anzahl Quartale zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property CountOfQuarters() As Integer

    ''' <summary>
    ''' Gibt die Anzahl halbjahre zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property CountOfSemesters() As Integer


    ''' <summary>
    ''' Gibt die entsprechende Period der Peridicity zum Start resp. zum Ende zurück.
    ''' </summary>
    ''' <param name="periodicity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetAvailablePeriods(ByVal periodicity As Periodicity) As Periods

    ''' <summary>
    ''' Gibt das Enum-Name als string zurück.
    ''' </summary>
    ''' <param name="period"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetEnumName(ByVal period As Periods) As String

    ''' <summary>
    ''' Gibt entsprechend der gewählten Period das Datum zurück.
    ''' </summary>
    ''' <param name="period">Periods - Enum.</param>
    ''' <param name="IsStart">True wenn Start-, False wenn Enddatum von einem Quartal.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function PeriodToDate(ByVal period As Periods, ByVal IsStart As Boolean) As Date
End Interface
