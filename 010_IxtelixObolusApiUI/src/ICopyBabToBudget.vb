' A COM-visible contract that starts a copy for the given id.
Imports System.Runtime.InteropServices
<ComVisible(True)>
<Guid("782A0A59-F012-4478-80F1-F0E3465E47C8")>
Public Interface ICopyBabToBudget
    Function StartCopy(ByVal babId As Integer, ByVal app As Application) As Integer
End Interface
