Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Gruppe eines Designs.
''' </summary>
<ComVisible(True)>
<Guid("5B9B92CE-0F3B-40B5-AF37-52D6AC332933")>
Public Interface IGroup
End Interface
