Option Explicit On

Imports System.ComponentModel

<Description("Tabelle: bab_det")>
Public Interface ITotalDefinitions
    ''' <summary>
    ''' There is no default member, so index with Item. ItemByUk takes the Id as a String,
    ''' matching TotalDefinition.Id.
    ''' </summary>
    ReadOnly Property Item(ByVal index As Int32) As TotalDefinition
    ReadOnly Property ItemByKey(ByVal key As String) As TotalDefinition
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal totalDefinition As TotalDefinition)
    Sub Remove(ByVal totalDefinition As TotalDefinition)
    Function ItemByPk(ByVal pkValue As String) As TotalDefinition
    Function ItemByUk(ByVal id As String) As TotalDefinition
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator
End Interface
