Imports System.Runtime.InteropServices

''' <summary>
''' Copies the values of a BAB into the budget of its design (Bab.CopyValuesToBudget). StartCopy
''' gives 0 when the values were copied, -1 when the BAB does not exist and 1 when the copy failed.
''' </summary>
<ComVisible(True)>
<Guid("05D08AB6-80AE-4100-9815-143C96CA99B1")>
<ProgId("Obolus.CopyBabToBudget")>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(ICopyBabToBudget))>
Public Class CopyBabToBudget
    Implements ICopyBabToBudget

    Public Function StartCopy(ByVal babId As Integer, ByVal app As Application) As Integer Implements ICopyBabToBudget.StartCopy
        Dim bab As Bab = app.Babs.FindById(babId)
        If bab Is Nothing Then Return -1
        Return If(bab.CopyValuesToBudget(bab.Design), 0, 1)
    End Function

End Class
