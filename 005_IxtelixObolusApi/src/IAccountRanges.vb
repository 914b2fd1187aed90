' Declares the COM-visible collection contract for account ranges: lookup by position and by key,
' add and remove, reload through Requery, and a Boolean Save.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("6F7FB837-2086-4488-8535-53953E55F1BA")>
<Description("Tabelle: def_rng")>
Public Interface IAccountRanges

    Default ReadOnly Property Item(ByVal index As Integer) As AccountRange
    ReadOnly Property Count As Integer
    ReadOnly Property Application As Application

    Sub Add(ByVal accountRange As AccountRange)
    Sub Remove(ByVal accountRange As AccountRange)
    ''' <summary>
    ''' ItemByPk and ItemByUk both take an Integer, so the parameter type alone does not tell them
    ''' apart.
    ''' </summary>
    Function ItemByPk(ByVal pkValue As Integer) As AccountRange
    Function ItemByUk(ByVal id As Integer) As AccountRange
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

End Interface
