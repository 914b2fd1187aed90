' Stand-in of the Fibu system's interface: the query over the local Fibu data folder.
Imports System.Xml.Linq

Namespace Ixtelix.ThirdParty.FibuInterface

    ''' <summary>
    ''' Holds the connection (address, login, client, fiscal year) and answers the queries from the
    ''' data folder, reading it anew on each call. Lists are those of the chosen client and fiscal year.
    ''' </summary>
    Friend Class FibuQuery
        Implements IQuery

        Private _connection As New NConnection

#Region "Connection"

        Public Sub SetupBaseConnection() Implements IQuery.SetupBaseConnection
            Using dlg As New BaseConnectionDialog(_connection)
                If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    _connection.Url = dlg.Url
                    _connection.Benutzer = dlg.Benutzer
                    _connection.Passwort = dlg.Passwort
                End If
            End Using
        End Sub

        Public Function SetupManGjahr() As Boolean Implements IQuery.SetupManGjahr
            Dim store = FibuStore.Open(_connection.Url)
            If store Is Nothing OrElse Not store.CheckLogin(_connection.Benutzer, _connection.Passwort) Then
                System.Windows.Forms.MessageBox.Show("Keine Verbindung zur Fibu. Bitte zuerst die Basisverbindung einrichten.", "Fibu",
                                              System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                Return False
            End If
            Using dlg As New ManGjahrDialog(store.LoadClients(), _connection)
                If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
                _connection.MandantNr = dlg.Mandant.Nr
                _connection.GjBeginn = dlg.Jahr.Beginn
                _connection.GjEnde = dlg.Jahr.Ende
            End Using
            Return True
        End Function

        Public Sub ReadConnectionSettings(connection As NConnection, baseOnly As Boolean) Implements IQuery.ReadConnectionSettings
            If connection Is Nothing Then Return
            _connection.Url = connection.Url
            _connection.Benutzer = connection.Benutzer
            _connection.Passwort = connection.Passwort
            If Not baseOnly Then
                _connection.MandantNr = connection.MandantNr
                _connection.GjBeginn = connection.GjBeginn
                _connection.GjEnde = connection.GjEnde
            End If
        End Sub

        ''' <summary>The connection held now, with the client's name and the year's end as the data folder has them.</summary>
        Public Function GetConnectionSettings() As NConnection Implements IQuery.GetConnectionSettings
            Dim result = _connection.Copy()
            Dim store = FibuStore.Open(_connection.Url)
            If store IsNot Nothing Then
                Dim client = store.LoadClients().FirstOrDefault(Function(c) c.Nr = _connection.MandantNr)
                If client IsNot Nothing Then
                    result.MandantName = client.Name
                    Dim year = client.Jahre.FirstOrDefault(Function(j) j.Beginn = _connection.GjBeginn)
                    If year IsNot Nothing Then result.GjEnde = year.Ende
                End If
            End If
            Return result
        End Function

        Public Function IsReadyToQuery() As Boolean Implements IQuery.IsReadyToQuery
            Dim store As FibuStore = Nothing
            Dim year As FibuStore.FiscalYear = Nothing
            Return Connect(store, year) Is Nothing
        End Function

        ''' <summary>
        ''' Opens the data folder, checks the login and finds the chosen client's fiscal year (by its
        ''' beginning). Returns Nothing when connected, else the reason.
        ''' </summary>
        Private Function Connect(ByRef store As FibuStore, ByRef year As FibuStore.FiscalYear) As String
            store = FibuStore.Open(_connection.Url)
            If store Is Nothing Then Return "Fibu-Datenordner nicht gefunden: " & _connection.Url
            If Not store.CheckLogin(_connection.Benutzer, _connection.Passwort) Then Return "Anmeldung an der Fibu abgelehnt."
            Dim client = store.LoadClients().FirstOrDefault(Function(c) c.Nr = _connection.MandantNr)
            If client Is Nothing Then Return "Kein Fibu-Mandant ausgewählt."
            year = client.Jahre.FirstOrDefault(Function(j) j.Beginn = _connection.GjBeginn)
            If year Is Nothing Then Return "Kein Geschäftsjahr des Mandanten ausgewählt."
            Return Nothing
        End Function

#End Region

#Region "Queries"

        Public Function GetKontoList(nurErfolgskonten As Boolean) As NResponse(Of IEnumerable(Of NAccount)) Implements IQuery.GetKontoList
            Return Query(Function(store, year)
                             Dim konten = store.LoadKonten(_connection.MandantNr)
                             Dim lines = YearBookings(store, year, False)
                             For Each k In konten
                                 Dim kontoNr = k.Id
                                 AddBalances(k, lines.Where(Function(b) b.KontoNr = kontoNr), konten)
                             Next
                             If nurErfolgskonten Then konten = konten.Where(Function(k) IsErfolgskonto(k.Typ)).ToList()
                             Return konten
                         End Function)
        End Function

        Public Function GetKostenstelleList() As NResponse(Of IEnumerable(Of NAccount)) Implements IQuery.GetKostenstelleList
            Return Query(Function(store, year)
                             Dim konten = store.LoadKonten(_connection.MandantNr)
                             Dim kostenstellen = store.LoadKostenstellen(_connection.MandantNr)
                             Dim lines = YearBookings(store, year, False)
                             For Each k In kostenstellen
                                 Dim kstNr = k.Id
                                 AddBalances(k, lines.Where(Function(b) b.KostenstelleNr = kstNr), konten)
                             Next
                             Return kostenstellen
                         End Function)
        End Function

        Public Function GetBuchungList(nurErfolgskonten As Boolean) As NResponse(Of IEnumerable(Of NBooking)) Implements IQuery.GetBuchungList
            Return Query(Function(store, year) YearBookings(store, year, nurErfolgskonten))
        End Function

        ''' <summary>Lines changed from mutiertVon (inclusive, with its time) up to the whole day mutiertBis.</summary>
        Public Function GetBuchungList(nurErfolgskonten As Boolean, mutiertVon As Date, mutiertBis As Date) As NResponse(Of IEnumerable(Of NBooking)) Implements IQuery.GetBuchungList
            Return Query(Function(store, year) YearBookings(store, year, nurErfolgskonten).
                             Where(Function(b) InRange(b.GeaendertAm, mutiertVon, mutiertBis)).ToList())
        End Function

        ''' <summary>Lines of the fiscal year deleted in the range (same rule as the change range).</summary>
        Public Function GetDelBuchungList(geloeschtVon As Date, geloeschtBis As Date) As NResponse(Of IEnumerable(Of NDeletedBooking)) Implements IQuery.GetDelBuchungList
            Return Query(Function(store, year)
                             Dim periods = YearPeriods(store, year).Select(Function(p) p.Oid).ToList()
                             Return store.LoadBuchungen(_connection.MandantNr).
                                 Where(Function(s) s.GeloeschtAm.HasValue AndAlso periods.Contains(s.Booking.PeriodeOid) AndAlso
                                                   InRange(s.GeloeschtAm.Value, geloeschtVon, geloeschtBis)).
                                 Select(Function(s) New NDeletedBooking With {.Oid = s.Booking.Oid, .Zeile = s.Booking.Zeile, .GeloeschtAm = s.GeloeschtAm.Value}).
                                 ToList()
                         End Function)
        End Function

        Public Function GetPeriodeList() As NResponse(Of IEnumerable(Of NPeriod)) Implements IQuery.GetPeriodeList
            Return Query(Function(store, year) YearPeriods(store, year))
        End Function

        Public Function GetNrKreisList() As NResponse(Of IEnumerable(Of NNrRange)) Implements IQuery.GetNrKreisList
            Return Query(Function(store, year) store.LoadNrKreise(_connection.MandantNr))
        End Function

        Public Function GetKontenplanTree() As NResponse(Of IEnumerable(Of NChartNode)) Implements IQuery.GetKontenplanTree
            Return Query(Function(store, year)
                             Dim konten = store.LoadKonten(_connection.MandantNr)
                             Return store.LoadKontenplan(_connection.MandantNr).Select(Function(e) ToChartNode(e, Nothing, konten)).ToList()
                         End Function)
        End Function

        ''' <summary>
        ''' Stores each value whose account and period (of the chosen fiscal year) exist; the others are
        ''' refused and named in the message.
        ''' </summary>
        Public Function ImportBudget(budgets As List(Of NBudget)) As NResponse Implements IQuery.ImportBudget
            Dim store As FibuStore = Nothing
            Dim year As FibuStore.FiscalYear = Nothing
            Dim reason = Connect(store, year)
            If reason IsNot Nothing Then Return New NResponse With {.Code = NResponseCode.NotConnected, .Message = reason}
            Try
                Dim konten = store.LoadKonten(_connection.MandantNr).Select(Function(k) k.Oid).ToList()
                Dim periods = YearPeriods(store, year).Select(Function(p) p.Oid).ToList()
                Dim accepted = budgets.Where(Function(b) konten.Contains(b.OidKonto) AndAlso periods.Contains(b.OidPeriode)).ToList()
                Dim refused = budgets.Except(accepted).Select(Function(b) b.KontoNr & " " & b.Periode).ToList()
                store.SaveBudget(_connection.MandantNr, accepted)
                Dim message = accepted.Count.ToString() & " Budgetwerte übernommen."
                If refused.Count = 0 Then Return New NResponse With {.Code = NResponseCode.Success, .Message = message}
                Return New NResponse With {
                    .Code = NResponseCode.Error,
                    .Message = message & Environment.NewLine & refused.Count.ToString() & " abgelehnt (Konto oder Periode unbekannt): " & String.Join(", ", refused.Distinct())}
            Catch ex As Exception
                Return New NResponse With {.Code = NResponseCode.Error, .Message = "Budget konnte nicht geschrieben werden: " & ex.Message}
            End Try
        End Function

#End Region

#Region "Helpers"

        ''' <summary>Runs a read on the connected data folder and wraps its result or the failure.</summary>
        Private Function Query(Of T)(read As Func(Of FibuStore, FibuStore.FiscalYear, IEnumerable(Of T))) As NResponse(Of IEnumerable(Of T))
            Dim store As FibuStore = Nothing
            Dim year As FibuStore.FiscalYear = Nothing
            Dim reason = Connect(store, year)
            If reason IsNot Nothing Then Return New NResponse(Of IEnumerable(Of T)) With {.Code = NResponseCode.NotConnected, .Message = reason}
            Try
                Return New NResponse(Of IEnumerable(Of T)) With {.Code = NResponseCode.Success, .Message = "", .Value = read(store, year)}
            Catch ex As Exception
                Return New NResponse(Of IEnumerable(Of T)) With {.Code = NResponseCode.Error, .Message = "Fibu-Daten konnten nicht gelesen werden: " & ex.Message}
            End Try
        End Function

        ''' <summary>Periods whose month lies between the fiscal year's first and last month.</summary>
        Private Function YearPeriods(store As FibuStore, year As FibuStore.FiscalYear) As List(Of NPeriod)
            Dim first = New Date(year.Beginn.Year, year.Beginn.Month, 1)
            Dim last = New Date(year.Ende.Year, year.Ende.Month, 1)
            Return store.LoadPerioden(_connection.MandantNr).
                Where(Function(p) New Date(p.Jahr, p.Monat, 1) >= first AndAlso New Date(p.Jahr, p.Monat, 1) <= last).
                OrderBy(Function(p) p.Jahr).ThenBy(Function(p) p.Monat).ToList()
        End Function

        ''' <summary>The booking lines not deleted whose period belongs to the fiscal year.</summary>
        Private Function YearBookings(store As FibuStore, year As FibuStore.FiscalYear, nurErfolgskonten As Boolean) As List(Of NBooking)
            Dim periods = YearPeriods(store, year).Select(Function(p) p.Oid).ToList()
            Dim lines = store.LoadBuchungen(_connection.MandantNr).
                Where(Function(s) Not s.GeloeschtAm.HasValue AndAlso periods.Contains(s.Booking.PeriodeOid)).
                Select(Function(s) s.Booking).ToList()
            If nurErfolgskonten Then
                Dim erfolgskonten = store.LoadKonten(_connection.MandantNr).Where(Function(k) IsErfolgskonto(k.Typ)).Select(Function(k) k.Id).ToList()
                lines = lines.Where(Function(b) erfolgskonten.Contains(b.KontoNr)).ToList()
            End If
            Return lines
        End Function

        Private Shared Function InRange(value As Date, von As Date, bis As Date) As Boolean
            Return value >= von AndAlso value.Date <= bis.Date
        End Function

        Private Shared Function IsErfolgskonto(typ As NAccountType) As Boolean
            Return typ = NAccountType.Aufwand OrElse typ = NAccountType.Ertrag
        End Function

        ''' <summary>Sums the lines by the kind of their account: expense net of credits, revenue net of debits.</summary>
        Private Shared Sub AddBalances(target As NAccount, lines As IEnumerable(Of NBooking), konten As List(Of NAccount))
            For Each line In lines
                Dim konto = konten.FirstOrDefault(Function(k) k.Id = line.KontoNr)
                If konto Is Nothing Then Continue For
                Dim signed = If(line.Soll, line.Betrag, -line.Betrag)
                If konto.Typ = NAccountType.Aufwand Then target.Aufwand += signed
                If konto.Typ = NAccountType.Ertrag Then target.Ertrag -= signed
            Next
        End Sub

        Private Shared Function ToChartNode(e As XElement, parentId As String, konten As List(Of NAccount)) As NChartNode
            Dim node As New NChartNode With {.ParentId = parentId, .IstGruppe = e.Name.LocalName = "gruppe"}
            If node.IstGruppe Then
                node.Id = FibuStore.Txt(e, "id")
                node.Name = FibuStore.Txt(e, "name")
                For Each child In e.Elements()
                    node.Kinder.Add(ToChartNode(child, node.Id, konten))
                Next
            Else
                node.Id = FibuStore.Txt(e, "nr")
                Dim konto = konten.FirstOrDefault(Function(k) k.Id = node.Id)
                node.Name = If(konto Is Nothing, node.Id, konto.Name)
            End If
            Return node
        End Function

#End Region

    End Class

End Namespace
