Imports System.Globalization
Imports Ixtelix.ThirdParty.FibuInterface

''' <summary>
''' Finds the OBOLUS bookings of booking lines deleted in the Fibu, by SourceId and DocumentIndex.
''' Lines that were never imported are left out.
''' </summary>
Public Class DelBuchungDenormalizer

	Public Shared Function Convert(geloeschte As IEnumerable(Of NDeletedBooking), bookings As Api.Bookings) As IEnumerable(Of Api.Booking)
		Dim result As New List(Of Api.Booking)

		For Each geloescht In geloeschte
			Dim booking = bookings.FindBySrcIdAndDocumentIndex(geloescht.Oid.ToString(), geloescht.Zeile.ToString(CultureInfo.InvariantCulture))
			If booking IsNot Nothing Then result.Add(booking)
		Next

		Return result
	End Function

End Class
