Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Kostenstellen und Kostenträger eines Leistungstyps.
''' </summary>
<ComVisible(True)>
<Guid("A1D7F79C-0BF4-455D-B66C-653B56454341")>
Public Interface IPFTypeAccounts

    ''' <summary>
    ''' Item takes a position, while ItemByKey and ItemById both take a String.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As PFTypeAccount
    ReadOnly Property ItemByKey(ByVal key As String) As PFTypeAccount
    ReadOnly Property ItemById(ByVal id As String) As PFTypeAccount
    ReadOnly Property Count As Integer

    ''' <summary>
    ''' Add and Remove take an Account, not a PFTypeAccount.
    ''' </summary>
    Sub Add(ByVal account As Account)
    Sub Remove(ByVal account As Account)
    ''' <summary>
    ''' Save is a Sub here, so it reports no outcome, and no Requery is declared.
    ''' </summary>
    Sub Save()
    Function GetEnumerator() As IEnumerator

End Interface
