Option Explicit On

Imports System.ComponentModel

''' <summary>
''' As with the definitions collection, Description metadata names the backing table.
''' </summary>
<Description("Tabelle: bab_det2")>
Public Interface ITotalFormulas
    ''' <summary>
    ''' Only positional lookup is declared here; unlike the definitions, there is no keyed lookup.
    ''' </summary>
    ReadOnly Property Item(ByVal index As Int32) As TotalFormula
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal totalFormula As TotalFormula)
    Sub Remove(ByVal totalFormula As TotalFormula)
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator
End Interface
