Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Erfasste Leistungsdaten. / Tabelle: PFEntry
''' </summary>
<ComVisible(True)>
<Guid("98FAD27F-2A4B-4226-916A-B7DA62AC0565")>
<Description("Tabelle: PFEntry")>
Public Interface IPFEntries

    ''' <summary>
    ''' PFEntries implements each member here privately and forwards it to its base table, so COM
    ''' callers reach those members only through this interface.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As PFEntry
    ReadOnly Property Count As Integer
    Sub Add(ByVal pFEntry As PFEntry)
    Sub Remove(ByVal pFEntry As PFEntry)
    Sub Requery()
    ''' <summary>
    ''' The implementation calls the base Save with False.
    ''' </summary>
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

End Interface
