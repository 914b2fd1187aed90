' Declares COM-visible interfaces: an indexed, countable, enumerable DiffDefinition collection
' tied to an XlsResource, and a string key/value adder.
Imports System.Runtime.InteropServices

#Region "Interfaces"

''' <summary>
''' The fixed GUID gives COM clients a stable interface identity across builds.
''' </summary>
<Guid("37F82972-61EB-4851-B510-060D4BB0C2F0")>
<ComVisible(True)>
Public Interface IDiffDefinitions

    Default ReadOnly Property Item(index As Integer) As DiffDefinition
    ReadOnly Property Count() As Integer
    ReadOnly Property Resource() As XlsResource
    Sub Add(diffDefinition As DiffDefinition)
    Sub Remove(DiffDefinition As DiffDefinition)
    Function GetEnumerator() As IEnumerator

End Interface

<Guid("9EF04DAB-D587-43DA-A210-111728BA88E1")>
<ComVisible(True)>
Public Interface IXlsResources
    Sub Add(key As String, value As String)
End Interface

#End Region
