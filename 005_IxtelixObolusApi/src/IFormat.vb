Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Format eines Design-Knotens.
''' </summary>
<ComVisible(True)>
<Guid("DA775F96-FA24-4457-BADD-BDEBBD7E6CDD")>
Public Interface IFormat

    Property Bold As Boolean

End Interface
