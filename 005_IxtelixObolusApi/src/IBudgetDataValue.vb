' Declares the COM-visible contract for one budget cell on a design's row and column, holding one
' Double per period through its default Value member.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("EA958481-8557-4A9E-AC64-64EDB2AA4832")>
Public Interface IBudgetDataValue

    ReadOnly Property Design As Design
    Property Row As DesignNode
    Property Column As DesignNode

    ''' <summary>
    ''' This lets cell(period) read or write that period's amount.
    ''' </summary>
    Default Property Value(ByVal period As Periods) As Double

    '--------------------------------------------------------------------------------------------------------------

    <DisplayName("Key"), Description("Feld: kbu1_key. 1_17_1_3_4000_8110")>
    ReadOnly Property Key As String

    ReadOnly Property Application As Application
End Interface
