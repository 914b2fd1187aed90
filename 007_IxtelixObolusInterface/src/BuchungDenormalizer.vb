Imports System.Globalization
Imports Ixtelix.ThirdParty.FibuInterface

''' <summary>
''' Turns Fibu booking lines into OBOLUS Fibu bookings. SourceId (the Fibu document's Oid) and
''' DocumentIndex (the line number) identify a line, so the changes import can find it again.
''' </summary>
Public Class BuchungDenormalizer

	''' <summary>
	''' The cost centre decides between Kst and Ktr through the OBOLUS accounts. The period date is the
	''' first day of the Fibu period, or the document date when the option "period equals booking date"
	''' is set or the period is unknown.
	''' </summary>
	Public Shared Function Convert(buchungen As IEnumerable(Of NBooking), accounts As Api.Accounts, perioden As List(Of NPeriod)) As IEnumerable(Of Api.Booking)
		Dim periodEqualBookDate As Boolean = accounts.Manager.GetMirusOptionPeriodEqualBookDate()
		Dim result As New List(Of Api.Booking)

		For Each buchung In buchungen
			Dim booking As New Api.Booking()
			booking.Type = Api.BookingTypes.Fibu
			booking.SourceId = buchung.Oid.ToString()
			booking.DocumentIndex = buchung.Zeile.ToString(CultureInfo.InvariantCulture)

			booking.DocumentNrAsStr = buchung.BelegNr
			Dim belegNr As Integer
			If Integer.TryParse(buchung.BelegNr, belegNr) Then booking.DocumentNumber = belegNr
			booking.DocumentDate = buchung.BelegDatum

			Dim periode = perioden.FirstOrDefault(Function(p) p.Oid = buchung.PeriodeOid)
			If periodEqualBookDate OrElse periode Is Nothing Then
				booking.PeriodDate = buchung.BelegDatum
			Else
				booking.PeriodDate = New Date(periode.Jahr, periode.Monat, 1)
			End If

			booking.Description = buchung.Text
			booking.Total = buchung.Betrag
			booking.BalanceType = If(buchung.Soll, Api.BalanceTypes.Debit, Api.BalanceTypes.Credit)
			booking.CostTypeId = buchung.KontoNr

			If Not String.IsNullOrWhiteSpace(buchung.KostenstelleNr) Then
				booking.CostProfitCenterId = buchung.KostenstelleNr
				Dim kst = accounts.ItemById(buchung.KostenstelleNr)
				If kst IsNot Nothing AndAlso kst.Type = Api.AccountTypes.ProfitCenter Then
					booking.ProfitCenterId = buchung.KostenstelleNr
					booking.SubType = Api.BookingSubTypes.ProfitCenter
				Else
					booking.CostCenterId = buchung.KostenstelleNr
					booking.SubType = Api.BookingSubTypes.CostCenter
				End If
			End If

			result.Add(booking)
		Next

		Return result
	End Function

End Class
