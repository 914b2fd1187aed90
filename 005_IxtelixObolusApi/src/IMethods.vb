Option Explicit On

Imports System.ComponentModel


''' <summary>
''' This interface carries no ComVisible or Guid attribute, unlike IMethod, and has no default
''' member.
''' </summary>
<Description("Tabelle: def_verf")>
Public Interface IMethods
    ReadOnly Property ItemById(ByVal id As String) As Method
    ReadOnly Property ItemByKey(ByVal key As String) As Method
    ReadOnly Property Item(ByVal index As Integer) As Method
    ReadOnly Property Count As Integer
    ReadOnly Property Application As Application

    Sub Add(ByVal method As Method)
    Sub Remove(ByVal method As Method)

    Function ItemByPk(ByVal pkValue As String) As Method
    Function ItemByUk(ByVal id As String) As Method
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator
End Interface
