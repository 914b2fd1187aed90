Imports System.ComponentModel

''' <summary>
''' Unlike IMethods, this interface is ComVisible with a fixed Guid.
''' </summary>
<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("241BF89A-1918-4B49-9401-B5087A5F220F")>
Public Interface IMethod

    ''' <summary>
    ''' Id is a String. The example F3 is alphanumeric and ends the Key 1_16_1_F3.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: verf_key. 1_16_1_F3")>
    ReadOnly Property Key As String

    <DisplayName("Nummer"), Description("Feld: verf_num. F3")>
    ReadOnly Property Id As String

    <DisplayName("Bez."), Description("Feld: verf_bez. Methoden-Name")>
    Property Name As String

    <DisplayName("Verf.Typ"), Description("Feld: verf_typ. K=Kost Ert=Ertrag N=Neut")>
    Property Type As Fields.Method.MethodTypes

    <DisplayName("Kostenart"), Description("Feld:   kar_Kst=6000    =6000=Kostenart")>
    Property CostType As String

    <DisplayName("Ref-Ktro"), Description("Feld: fik_tru_kre. Kreditor-Kostenträger")>
    Property ReferenceCreditorKey As String

    <DisplayName("Ref-Ksto"), Description("Feld: fik_sto_kre. Kreditor-Kostenstelle")>
    Property ReferenceCreditorCenter As String

    ''' <summary>
    ''' Factor selects a kind of factor, and FactorValue holds its Double, for example 0.75.
    ''' </summary>
    <DisplayName("Mult.Fkt."), Description("Feld: verf_fkt 1 3 4  Multiliktationsfaktor")>
    Property Factor As Factors

    <DisplayName("Faktor"), Description("Feld: verf_fak Multiplikationswert für den angegebenen Faktor 0,75 0,82 1,15")>
    Property FactorValue As Double

    ReadOnly Property Application As Application

    ''' <summary>
    ''' This saves the single record. IMethods.Save is the collection-level counterpart.
    ''' </summary>
    <Description("Speichert den aktuellen Datensatz in die Datenbank.")>
    Function Save() As Boolean


End Interface
