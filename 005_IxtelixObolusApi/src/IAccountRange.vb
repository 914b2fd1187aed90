' Declares the COM-visible contract for one account range row: a read-only Key and Id, a settable
' span of account numbers with type, language, sub-key and group fields, and a link back to the
' owning Application. Each property's DisplayName and Description attributes carry its label and
' source field, which TypeDescriptor or a PropertyGrid can read.
Option Explicit On

Imports System.ComponentModel


<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("9D781952-5A6B-4D46-8900-6F81E5B4D740")>
Public Interface IAccountRange

    ''' <summary>
    ''' The sample key 1_16_1_31 ends in 31, which is the sample Nummer given for Id.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: rng_key. 1_16_1_31")>
    ReadOnly Property Key As String

    <DisplayName("Nummer"), Description("Feld: rng_num. 31")>
    ReadOnly Property Id As Int32

    ''' <summary>
    ''' Both bounds are strings. The InterpretationsType description separates numeric (1) from
    ''' alphanumeric (2) reading, but as a plain Integer that property accepts other values too.
    ''' </summary>
    <DisplayName("von Konto"), Description("Feld: rng_von. 3000")>
    Property AccNbrFrom As String

    <DisplayName("bis Konto"), Description("Feld: rng_bis. 3999")>
    Property AccNbrTo As String

    <DisplayName("Typ"), Description("Feld: rng_typ. kar")>
    Property Type As AccountTypes

    <DisplayName("Vorkostenstelle"), Description("Feld: rng_vkhk")>
    Property SubType As AccountSubTypes

    <DisplayName("Sprache"), Description("Feld: rng_spc. D")>
    Property Language As String

    <DisplayName("Teilkey für hvk"), Description("Feld: rng_r_hvk. 1_D")>
    Property hvk As String

    <DisplayName("Teilkey für ke"), Description("Feld: rng_r_ke. k_D")>
    Property ke As String

    <DisplayName("Teilkey für kkk"), Description("Feld: rng_r_kkk. kar_D")>
    Property kkk As String

    <DisplayName("Timestamp"), Description("Feld: rng_tst")>
    Property Timestamp As Date

    <DisplayName("Gruppen des Bereichs"), Description("Feld: rng_gru. AA/BBB/CCCC")>
    Property Group As String

    <DisplayName("Interpretationstyp"), Description("Feld: rng_natyp. 1=Numerisch 2=Alphanumerisch")>
    Property InterpretationsType As Integer

    ReadOnly Property Application As Application

End Interface
