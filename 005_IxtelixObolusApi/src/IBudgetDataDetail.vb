' Declares the COM-visible contract for one budget detail line placed on a design's row and
' column. It holds its own number, name, amount, editing user and time, a default flag, and a
' read-only IsForPeriod periodicity.
Option Explicit On
Imports System.ComponentModel


<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("861CF3C2-741C-4F62-B8C0-2A2F633D4B73")>
Public Interface IBudgetDataDetail


    ReadOnly Property Design As Design
    Property Row As DesignNode
    Property Column As DesignNode

    <Description("Gibt die IsForPeriod zurück.")>
    ReadOnly Property IsForPeriod As Periodicity

    ''' <summary>
    ''' The sample key 1_17_1_3_4000_8110_4 is the IBudgetDataValue sample key with _4 added, and 4
    ''' is the sample Id.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: kbu2_key. 1_17_1_3_4000_8110_4")>
    ReadOnly Property Key As String

    <DisplayName("Nummer"), Description("Feld: kbu2_num1. 4")>
    ReadOnly Property Id As Int32

    <DisplayName("Bezeichnung"), Description("Feld: kbu2_bez. Malerarbeiten")>
    Property Name As String

    <DisplayName("Total"), Description("Feld: kbu2_tot. 1200")>
    Property Amount As Double

    <DisplayName("Username der letzten Bearbeitung"), Description("Feld: kbu2_kk. Muster")>
    Property User As String

    <DisplayName("Timestamp der Bearbeitung"), Description("Feld: kbu2_dat. 12.05.1999  14:05:35")>
    Property Modified As Date

    <DisplayName("Is Default"), Description("Feld: kbu2_det. 1=Div  0=Allgemein")>
    Property IsDefault As Boolean

    ReadOnly Property Application As Application
End Interface
