Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("8FFA95B2-06EC-473F-A072-38E1206C0C4E")>
Public Interface ITotalDefinition

    ''' <summary>
    ''' Key is read-only; Type can be set.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: det_key. 1_16_1_123.1_ 1_16_1_124.a ... 1_16_1_21")>
    ReadOnly Property Key As String

    <DisplayName("Typ"), Description("Feld: det_typ. 1=Fibu  2=BAB")>
    Property Type As TotalDefinitionType


    'refKst 3.stellig
    'refKstr  nur für alle kst der Gruppe
    'refKt 
    'account 
    'bab
    'view
    'design
    ReadOnly Property Application As Application
End Interface
