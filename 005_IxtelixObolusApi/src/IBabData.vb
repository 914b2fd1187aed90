' Declares the COM-visible collection contract for BAB data values, with default indexing by
' position, add, remove, Requery and Save. Values can also be found by primary key, by a six-part
' unique key, by key string, or by row and column ids.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("A7C9803E-EC76-4C98-9BC1-900F56A63395")>
<Description("Tabelle: kos_bab")>
Public Interface IBabData
    Default ReadOnly Property Item(ByVal index As Int32) As BabDataValue
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal babDataValue As BabDataValue)
    Sub Remove(ByVal babDataValue As BabDataValue)

    Function ItemByPk(ByVal pkValue As String) As BabDataValue
    ''' <summary>
    ''' The unique key combines row id, BAB number, kst, ktr, kbb1 and a type string.
    ''' </summary>
    Function ItemByUk(ByVal rowId As String, ByVal babId As Integer, ByVal kst As String, ByVal ktr As String, ByVal kbb1 As String, ByVal type As String) As BabDataValue

    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

    ReadOnly Property ItemByKey(ByVal key As String) As BabDataValue
    ReadOnly Property ItemByRowCol(ByVal rowId As String, ByVal columnId As String) As BabDataValue
End Interface
