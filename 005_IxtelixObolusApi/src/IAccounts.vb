' Declares the COM-visible collection contract for accounts, with lookup by string id, key, name,
' position and account type, plus add, remove, Requery and Save.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("DDF8C2D0-4C44-403E-B71E-5B0C682FD6CE")>
<Description("Tabelle: kos_kpl, kos_kon")>
Public Interface IAccounts
    ''' <summary>
    ''' The default member is ItemById with a String argument, so accounts("3000") looks up by id,
    ''' and a lookup by position must name Item explicitly.
    ''' </summary>
    Default ReadOnly Property ItemById(ByVal id As String) As Account
    ReadOnly Property ItemByKey(ByVal key As String) As Account
    Function FindByName(ByVal name As String) As Account
    ''' <summary>
    ''' Returns a concrete Accounts collection rather than IAccounts.
    ''' </summary>
    Function FilterByAccountTypes(ByVal type As AccountTypes) As Accounts
    ReadOnly Property Item(ByVal index As Integer) As Account
    ReadOnly Property Count As Integer
    ReadOnly Property Application As Application

    Sub Add(ByVal account As Account)
    Sub Remove(ByVal account As Account)
    Function ItemByPk(ByVal pkValue As String) As Account
    Function ItemByUk(ByVal id As String) As Account
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator
End Interface
