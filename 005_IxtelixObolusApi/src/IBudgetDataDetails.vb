' Declares the COM-visible collection contract for budget detail lines, with lookup by key as the
' default member. It also offers lookup by id, position, primary key and unique key, plus add,
' remove, Requery and Save.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("2C85BA5D-AB4D-412F-9B48-D735B1AD8F8F")>
<Description("Tabelle: kos_bu2")>
Public Interface IBudgetDataDetails
    Default ReadOnly Property ItemByKey(ByVal key As String) As BudgetDataDetail
    ReadOnly Property ItemById(ByVal id As Int32) As BudgetDataDetail
    ReadOnly Property Item(ByVal index As Int32) As BudgetDataDetail
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal budgetDataDetail As BudgetDataDetail)
    Sub Remove(ByVal budgetDataDetail As BudgetDataDetail)
    Function ItemByPk(ByVal pkValue As Int32) As BudgetDataDetail
    ''' <summary>
    ''' The unique key is IBudgetData's design, row and column key with the detail id in front.
    ''' </summary>
    Function ItemByUk(ByVal id As Integer, ByVal designId As Int32, ByVal rowId As String, ByVal columnId As String) As BudgetDataDetail
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator
End Interface
