' Declares the COM-visible contract for one BAB data cell, tied to a BAB and placed by row and
' column, both as id strings and as DesignNode objects. The cell holds one Double per period.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("98A9DBFE-34DA-45E7-9952-8A2A58BAE15F")>
Public Interface IBabDataValue
    <DisplayName("Key"), Description("Feld: kbab_key. 1_16_1_uml37_9215_4")>
    ReadOnly Property Key As String

    <DisplayName("Kostenart"), Description("Feld: kbab_kar. 3000")>
    Property RowId As String

    <DisplayName("Spalten Id"), Description("Feld: kbab_ColumnId")>
    Property ColumnId As String

    <DisplayName("BabId"), Description("Feld: kbab_umltit. BAB Vorlage Nr. (def_vts.dvts_vts)")>
    Property BabId As Int32

    <DisplayName("Stufe in Formula 1"), Description("Feld: kbab_level. 999")>
    Property Level As Int32


    <DisplayName("Timestamp"), Description("Feld: kbab_tst")>
    Property Timestamp As Date

    ReadOnly Property Application As Application
    ReadOnly Property Bab As Bab

    ' new stuff for entity impl
    Property Row As DesignNode
    Property Column As DesignNode

    ''' <summary>
    ''' As the Default member, this lets cell(period) read or write the Double for that Periods
    ''' value.
    ''' </summary>
    Default Property Value(ByVal period As Periods) As Double

End Interface
