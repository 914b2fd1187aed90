Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Kostenstelle oder Kostenträger aus Sicht eines Leistungstyps.
''' </summary>
<ComVisible(True)>
<Guid("933B1260-3EF0-424D-97EE-DDA44CA329F4")>
Public Interface IPFTypeAccount

    Property IsPFTypeAssigned As Boolean
    ReadOnly Property PFEntries As PFEntries

End Interface
