' Declares the COM-visible collection contract for bookings, with default indexing by position,
' add, remove, Requery, Save, and lookups by primary key, unique key, key string, id and document
' number.
Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("AFD02AEF-C65D-4FE3-9674-212894268934")>
<Description("Tabelle: roh_buc")>
Public Interface IBookings
    Default ReadOnly Property Item(ByVal index As Int32) As Booking
    ReadOnly Property Count As Int32
    ReadOnly Property Application As Application

    Sub Add(ByVal booking As Booking)
    Sub Remove(ByVal booking As Booking)
    Function ItemByPk(ByVal pkValue As Integer) As Booking
    ''' <summary>
    ''' The unique key pairs the alphanumeric IdAsStr with a BookingTypes status. This matches the
    ''' sample booking key, which starts with its status and ends with IdAsStr.
    ''' </summary>
    Function ItemByUk(ByVal idAsStr As String, ByVal type As BookingTypes) As Booking
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

    ReadOnly Property ItemByKey(ByVal key As String) As Booking
    ReadOnly Property ItemById(ByVal id As Int32) As Booking
    ReadOnly Property ItemByDocumentNumber(ByVal documentNumber As Int32) As Booking

End Interface
