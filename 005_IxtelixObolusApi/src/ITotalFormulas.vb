Option Explicit On

Imports System.ComponentModel

<Description("Tabelle: bab_det2")>
Public Interface ITotalFormulas
    ReadOnly Property Item(ByVal index As Int32) As TotalFormula
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal totalFormula As TotalFormula)
    Sub Remove(ByVal totalFormula As TotalFormula)
    Function ItemByPk(ByVal pkValue As String) As TotalFormula
    ''' <summary>
    ''' id is an Int32 here while TotalFormula.Id is a String, so the Id "100" has to be passed
    ''' as 100.
    ''' </summary>
    Function ItemByUk(ByVal id As Int32, ByVal idAlternative As String, ByVal cosTypeId As String) As TotalFormula
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator
End Interface
