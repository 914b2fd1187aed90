Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Leistungstypen. / Tabelle: PFType
''' </summary>
<ComVisible(True)>
<Guid("51C51EA8-7A53-4138-8104-25A267AD9CF8")>
<Description("Tabelle: PFType")>
Public Interface IPFTypes

    ''' <summary>
    ''' Item is indexed by position and returns the class PFType.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As PFType
    ReadOnly Property Count As Integer
    ''' <summary>
    ''' Add and Remove take the class PFType, and Save reports its outcome as a Boolean.
    ''' </summary>
    Sub Add(ByVal pFType As PFType)
    Sub Remove(ByVal pFType As PFType)
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

End Interface
