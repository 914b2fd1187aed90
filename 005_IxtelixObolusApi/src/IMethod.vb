' Declares the COM-visible contract for one method row: a read-only key and string id, name, type,
' description, two account key strings and four Boolean flags.
Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("241BF89A-1918-4B49-9401-B5087A5F220F")>
Public Interface IMethod

    ''' <summary>
    ''' The sample key 1_16_1_F3 ends in F3, which is the sample id, and Id is a String so that
    ''' values such as F3 fit.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: verf_key. 1_16_1_F3")>
    ReadOnly Property Key As String

    <DisplayName("Nummer"), Description("Feld: verf_num. F3")>
    ReadOnly Property Id As String

    <DisplayName("Bez."), Description("Feld: verf_bez. Methoden-Name")>
    Property Name As String

    <DisplayName("Verf.Typ"), Description("Feld: verf_typ. K=Kost Ert=Ertrag N=Neut")>
    Property Type As MethodTypes

    Property Description As String

    Property Account1Key As String
    Property Account2Key As String
    Property JournalisationFlag As Boolean
    Property FibuFlag As Boolean
    Property KoreFlag As Boolean
    Property AnbuFlag As Boolean

    ReadOnly Property Application As Application

End Interface
