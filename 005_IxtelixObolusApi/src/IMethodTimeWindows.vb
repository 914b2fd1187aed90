Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Zeitfenster der Methoden. / Tabelle: kos_zei
''' </summary>
<ComVisible(True)>
<Guid("5E619334-32E7-435B-A53E-4E5B9303F9AB")>
<Description("Tabelle: kos_zei")>
Public Interface IMethodTimeWindows

    ''' <summary>
    ''' Item takes a position in the list. Lookups by value go through ItemByPk and ItemByUk.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As MethodTimeWindow
    ReadOnly Property Count As Integer
    ReadOnly Property Application As Application

    Sub Add(ByVal methodTimeWindow As MethodTimeWindow)
    Sub Remove(ByVal methodTimeWindow As MethodTimeWindow)
    ''' <summary>
    ''' Both lookups take an Integer, and the unique-key lookup names its parameter id.
    ''' </summary>
    Function ItemByPk(ByVal pkValue As Integer) As MethodTimeWindow
    Function ItemByUk(ByVal id As Integer) As MethodTimeWindow
    ''' <summary>
    ''' Requery returns nothing, while Save reports its outcome as a Boolean.
    ''' </summary>
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

End Interface
