Option Explicit On

Imports System.ComponentModel

''' <summary>
''' Description metadata, readable through System.ComponentModel, names the backing table.
''' </summary>
<Description("Tabelle: bab_det")>
Public Interface ITotalDefinitions
    ''' <summary>
    ''' There is no default member, so index with Item.
    ''' </summary>
    ReadOnly Property Item(ByVal index As Int32) As TotalDefinition
    ''' <summary>
    ''' Looks up an entry by string key, beside the positional lookup through Item.
    ''' </summary>
    ReadOnly Property ItemByKey(ByVal key As String) As TotalDefinition
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal totalDefinition As TotalDefinition)
    Sub Remove(ByVal totalDefinition As TotalDefinition)
    Sub Requery()
    Function Save() As Boolean
    ''' <summary>
    ''' The interface does not inherit IEnumerable, so enumeration goes through this method.
    ''' </summary>
    Function GetEnumerator() As IEnumerator
End Interface
