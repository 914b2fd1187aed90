' Declares the COM-visible collection contract for BAB templates, with default indexing by
' position, add, remove, Requery, Save, and lookups by key, number and name.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("B751A778-2EC4-42E1-ACE6-66F7FB6A01D6")>
<Description("Tabelle: def_vts")>
Public Interface IBabs
    Default ReadOnly Property Item(ByVal index As Int32) As Bab
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal bab As Bab)
    Sub Remove(ByVal bab As Bab)
    ''' <summary>
    ''' ItemByPk, ItemByUk, ItemById and FindById all take a 32-bit integer, so only their names
    ''' separate them.
    ''' </summary>
    Function ItemByPk(ByVal pkValue As Int32) As Bab
    Function ItemByUk(ByVal id As Int32) As Bab
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

    ReadOnly Property ItemByKey(ByVal key As String) As Bab
    ReadOnly Property ItemById(ByVal id As Int32) As Bab
    Function FindById(ByVal id As Integer) As Bab
    Function FindByName(ByVal name As String) As Bab
End Interface
