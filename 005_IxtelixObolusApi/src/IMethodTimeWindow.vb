Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Zeitfenster einer Methode. / Tabelle: kos_zei
''' </summary>
<ComVisible(True)>
<Guid("9460C531-FE71-4E0F-ADE4-68C1B94368AC")>
Public Interface IMethodTimeWindow

    ''' <summary>
    ''' The description gives a sample of the composite key text. Key and Id are both read-only.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: kzei_key. 1_17_1_M77_21")>
    ReadOnly Property Key As String
    ReadOnly Property Id As Integer
    ''' <summary>
    ''' MetId is a String, while Id is an Integer.
    ''' </summary>
    Property MetId As String
    Property MonthFrom As Integer
    Property MonthTo As Integer
    ReadOnly Property Myself As MethodTimeWindow

End Interface
