Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Leistungstyp. / Tabelle: PFType
''' </summary>
<ComVisible(True)>
<Guid("A9BE5D5D-5A19-4002-BE27-19689CF1152D")>
Public Interface IPFType
End Interface
