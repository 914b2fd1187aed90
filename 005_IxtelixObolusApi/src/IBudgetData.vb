' Declares the COM-visible collection contract for budget data values, with lookup by key string
' as the default member. It also offers row-and-column, positional, primary-key and unique-key
' lookups, plus add, remove, Requery and Save.
Option Explicit On


Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("243280DA-B1D9-4539-84AB-367974E31539")>
<Description("Tabelle: kos_bu1")>
Public Interface IBudgetData
    Default ReadOnly Property ItemByKey(ByVal key As String) As BudgetDataValue
    ReadOnly Property ItemByRowCol(ByVal rowId As String, ByVal columnId As String) As BudgetDataValue
    ReadOnly Property Item(ByVal index As Int32) As BudgetDataValue
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal budgetDataValue As BudgetDataValue)
    Sub Remove(ByVal budgetDataValue As BudgetDataValue)
    Function ItemByPk(ByVal pkValue As Int32) As BudgetDataValue
    ''' <summary>
    ''' The unique key is a design number plus row and column id strings.
    ''' </summary>
    Function ItemByUk(ByVal designId As Int32, ByVal rowId As String, ByVal columnId As String) As BudgetDataValue

    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator
End Interface
