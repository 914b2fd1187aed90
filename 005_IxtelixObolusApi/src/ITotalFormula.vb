' Declares the COM-visible contract for one total formula: a read-only key, plus a settable design
' number, total id, formula text and characteristic-value flag.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("CCAFA45B-AE07-4F04-B806-2AF6A98B8618")>
Public Interface ITotalFormula


    <DisplayName("Key"), Description("Feld: det2_key. 1_16_1_5_100_7110")>
    ReadOnly Property Key As String

    Property DesignId As Integer
    Property TotalId As String
    Property Formula As String
    Property IsCharacteristicValue As Boolean
    ''' <summary>
    ''' Myself returns the object as the concrete TotalFormula class.
    ''' </summary>
    ReadOnly Property Myself As TotalFormula

    ReadOnly Property Application As Application

End Interface
