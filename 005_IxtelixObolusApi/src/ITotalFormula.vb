Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("CCAFA45B-AE07-4F04-B806-2AF6A98B8618")>
Public Interface ITotalFormula


    ''' <summary>
    ''' The Key example 1_16_1_5_100_7110 ends with the Id 100 followed by the CostTypeId 7110.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: det2_key. 1_16_1_5_100_7110")>
    ReadOnly Property Key As String

    <DisplayName("ID"), Description("Feld: det2_num. 100")>
    ReadOnly Property Id As String

    <DisplayName("Id Alternative"), Description("Feld: rangekey. Teil A des Keys (Bereich A)")>
    ReadOnly Property IdAlternative As String

    ''' <summary>
    ''' CostTypeId and CostTypeName are writable independently of each other.
    ''' </summary>
    <DisplayName("Kostenart"), Description("Feld: det2_kar. 7110")>
    Property CostTypeId As String

    <DisplayName("Bezeichnung Kostenart"), Description("Feld: det2_bar. SAP Connect")>
    Property CostTypeName As String

    ReadOnly Property Application As Application

End Interface
