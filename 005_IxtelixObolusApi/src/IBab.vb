' Declares the COM-visible contract for one BAB template: identity, name and text, template type
' and period status, a journalizing flag, timestamps, the linked design by number and by key,
' periodicity and calculated-period tracking. Its methods are DistributePerformanceData and three
' calls that return the BAB as an Object for chosen periods, rows and columns.
Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("7312CDB9-2452-4118-802E-EB55E4B6A3A1")>
Public Interface IBab
    ''' <summary>
    ''' The sample key 1_16_1_24 ends in 24, which is the sample number given for Id.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: dvts_key. 1_16_1_24")>
    ReadOnly Property Key As String

    <DisplayName("Nummer"), Description("Feld: dvts_vts. 24")>
    ReadOnly Property Id As Int32

    <DisplayName("Bezeichnung"), Description("Feld: dvts_bez. Liste Beispiel")>
    Property Name As String

    <DisplayName("Text"), Description("Feld: dvts_tex. xyz...")>
    Property Description As String

    <DisplayName("Vorlagetyp"), Description("Feld: dvts_typ. 1=alt,2=Imp,3=Bud,4=BABneu")>
    Property Type As BabTypes

    <DisplayName("Perioden-Nachführung"), Description("Feld: dvts_art. per_io, per_no")>
    Property Status As BabStatus

    <DisplayName("Journalisierungsflag"), Description("Feld: dvts_jou. 1=Journ. 0=Nein")>
    Property IsJournalized As Boolean

    <DisplayName("VTS-Datum von letztem Save (Check)"), Description("Feld: dvts_mut. 12.03.2002 03:33")>
    Property LastModified As Date

    <DisplayName("Timestamp"), Description("Feld: dvts_dat. 16.02.1997 11:09")>
    Property Created As Date

    ''' <summary>
    ''' DesignId, DesignKey and the read-only Design all point to the design. The first two are
    ''' settable and stored in separate fields.
    ''' </summary>
    <DisplayName("BAB-Designer-Nr (kos_grt.kgrt_num)"), Description("Feld: dvts_tv. 6")>
    Property DesignId As Int32

    <DisplayName("Key der Ansicht"), Description("Feld: dvts_grakey. 1_16_1_4_12")>
    Property DesignKey As String

    <DisplayName("Periodicity"), Description("Feld: dvts_per. Kleinste Berechnungsbasis M=Monat, Q=Quartal, S=Semester, J=Jahr")>
    Property Periodicity As Periodicity

    ''' <summary>
    ''' CalculatedPeriods holds a Periods value, IsPeriodCalculated takes one Periods value, and
    ''' CalculatedPeriodsString gives a string form.
    ''' </summary>
    <DisplayName("CalculatedPeriods"), Description("Feld: dvts_calculatedperiods. Speichert welche Periode Nachgeführt wurde plus ob Formatierung neu übernommen werden muss.")>
    Property CalculatedPeriods As Periods

    <DisplayName("ShowPeriodsOf"), Description("Feld: dvts_showperiodof. Zeige Periode von")>
    Property ShowPeriodsOf As Int32

    <DisplayName("ShowPeriodsTo"), Description("Feld: dvts_showperiodto. Zeige Periode bis")>
    Property ShowPeriodsTo As Int32

    ReadOnly Property Application As Application
    ReadOnly Property Design As Design
    ReadOnly Property CalculatedPeriodsString As String
    ''' <summary>
    ''' The name is bracketed because Error is a VB keyword.
    ''' </summary>
    ReadOnly Property [Error] As String

    Function IsPeriodCalculated(ByVal period As Periods) As Boolean
    Function DistributePerformanceData() As Boolean
    ''' <summary>
    ''' The three GetBAB methods differ in how the grid is chosen: explicit column and row
    ''' DesignNodes, one DesignView, or a single column with rows. All three return Object and
    ''' default babTransformation to False.
    ''' </summary>
    Function GetBABinVariant(ByVal periods As Periods, ByVal columns As DesignNodes, ByVal rows As DesignNodes, ByVal rowHeaderVisible As Boolean, Optional ByVal babTransformation As Boolean = False) As Object
    Function GetBABinVariantByView(ByVal periods As Periods, ByVal designView As DesignView, ByVal rowHeaderVisible As Boolean, Optional ByVal babTransformation As Boolean = False) As Object
    Function GetBABInvariantByColumn(ByVal periods As Periods, ByVal column As DesignNode, ByVal rows As DesignNodes, ByVal rowHeaderVisible As Boolean, Optional ByVal babTransformation As Boolean = False) As Object
End Interface
