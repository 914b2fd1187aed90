Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Erfasste Leistungsdaten. / Tabelle: PFEntry
''' </summary>
<ComVisible(True)>
<Guid("02E50338-A0F8-474D-95E3-2AB2AAA12C84")>
Public Interface IPFEntry
End Interface
