' Stand-in of the Fibu system's interface: reads and writes the Fibu's data, held as XML files in a local folder.
Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq

Namespace Ixtelix.ThirdParty.FibuInterface

    ''' <summary>
    ''' The data folder named by the connection URL. It holds mandanten.xml (users, clients and their
    ''' fiscal years) and one sub-folder per client number with konten.xml, kostenstellen.xml,
    ''' perioden.xml, buchungen.xml, nummernkreise.xml, kontenplan.xml and the written budget.xml.
    ''' </summary>
    Friend Class FibuStore

        Friend Const STAND_IN_COMMENT As String = " Stand-in of the Fibu system's interface: data of the local Fibu data folder. "

        Private ReadOnly _folder As String

        Private Sub New(folder As String)
            _folder = folder
        End Sub

        ''' <summary>
        ''' A file: URI or a local path (absolute, or relative to the current directory) names the folder;
        ''' any other scheme (http, https, ...) is not reachable, since the stand-in uses no network.
        ''' Returns Nothing when the folder holds no mandanten.xml.
        ''' </summary>
        Friend Shared Function Open(url As String) As FibuStore
            If String.IsNullOrWhiteSpace(url) Then Return Nothing
            Dim folder As String
            Dim uri As Uri = Nothing
            If Uri.TryCreate(url, UriKind.Absolute, uri) AndAlso uri.IsFile Then
                folder = uri.LocalPath
            ElseIf url.Contains("://") Then
                Return Nothing
            Else
                folder = Path.GetFullPath(url)
            End If
            If Not File.Exists(Path.Combine(folder, "mandanten.xml")) Then Return Nothing
            Return New FibuStore(folder)
        End Function

        Friend Class FiscalYear
            Public Beginn As Date
            Public Ende As Date
        End Class

        Friend Class Client
            Public Nr As Integer
            Public Name As String
            Public ReadOnly Jahre As New List(Of FiscalYear)
        End Class

        ''' <summary>A booking line as stored, with the date it was deleted (if it was).</summary>
        Friend Class StoredBooking
            Public Booking As NBooking
            Public GeloeschtAm As Date?
        End Class

#Region "mandanten.xml"

        Friend Function CheckLogin(benutzer As String, passwort As String) As Boolean
            If String.IsNullOrWhiteSpace(benutzer) OrElse String.IsNullOrWhiteSpace(passwort) Then Return False
            Return Load("mandanten.xml").Root.Elements("benutzer").
                Any(Function(b) String.Equals(Txt(b, "name"), benutzer, StringComparison.OrdinalIgnoreCase) AndAlso Txt(b, "passwort") = passwort)
        End Function

        Friend Function LoadClients() As List(Of Client)
            Dim result As New List(Of Client)
            For Each m In Load("mandanten.xml").Root.Elements("mandant")
                Dim c As New Client With {.Nr = Num(m, "nr"), .Name = Txt(m, "name")}
                For Each gj In m.Elements("geschaeftsjahr")
                    c.Jahre.Add(New FiscalYear With {.Beginn = Dat(gj, "beginn"), .Ende = Dat(gj, "ende")})
                Next
                result.Add(c)
            Next
            Return result
        End Function

#End Region

#Region "Client data"

        Friend Function LoadKonten(mandant As Integer) As List(Of NAccount)
            Return LoadAccounts(mandant, "konten.xml", "konto")
        End Function

        Friend Function LoadKostenstellen(mandant As Integer) As List(Of NAccount)
            Return LoadAccounts(mandant, "kostenstellen.xml", "kostenstelle")
        End Function

        Private Function LoadAccounts(mandant As Integer, fileName As String, elementName As String) As List(Of NAccount)
            Return Load(mandant, fileName).Root.Elements(elementName).Select(Function(e) New NAccount With {
                .Oid = Gid(e, "oid"),
                .Id = Txt(e, "nr"),
                .Name = Txt(e, "name"),
                .Beschreibung = Txt(e, "text"),
                .Typ = CType([Enum].Parse(GetType(NAccountType), Txt(e, "typ"), True), NAccountType),
                .IsActive = Txt(e, "aktiv") <> "false"}).ToList()
        End Function

        Friend Function LoadPerioden(mandant As Integer) As List(Of NPeriod)
            Return Load(mandant, "perioden.xml").Root.Elements("periode").Select(Function(e) New NPeriod With {
                .Oid = Gid(e, "oid"), .Jahr = Num(e, "jahr"), .Monat = Num(e, "monat")}).ToList()
        End Function

        Friend Function LoadBuchungen(mandant As Integer) As List(Of StoredBooking)
            Return Load(mandant, "buchungen.xml").Root.Elements("buchung").Select(Function(e) New StoredBooking With {
                .Booking = New NBooking With {
                    .Oid = Gid(e, "oid"),
                    .Zeile = Num(e, "zeile"),
                    .BelegNr = Txt(e, "beleg"),
                    .BelegDatum = Dat(e, "datum"),
                    .PeriodeOid = Gid(e, "periode"),
                    .KontoNr = Txt(e, "konto"),
                    .KostenstelleNr = Txt(e, "kst"),
                    .Betrag = Double.Parse(Txt(e, "betrag"), CultureInfo.InvariantCulture),
                    .Soll = String.Equals(Txt(e, "sh"), "S", StringComparison.OrdinalIgnoreCase),
                    .Text = Txt(e, "text"),
                    .GeaendertAm = Dat(e, "geaendert")},
                .GeloeschtAm = If(e.Attribute("geloescht") Is Nothing, CType(Nothing, Date?), Dat(e, "geloescht"))}).ToList()
        End Function

        Friend Function LoadNrKreise(mandant As Integer) As List(Of NNrRange)
            Return Load(mandant, "nummernkreise.xml").Root.Elements("nummernkreis").Select(Function(e) New NNrRange With {
                .Id = Num(e, "id"), .Name = Txt(e, "name"), .Von = Num(e, "von"), .Bis = Num(e, "bis")}).ToList()
        End Function

        ''' <summary>The top-level nodes of kontenplan.xml (gruppe elements nest; konto elements name an account number).</summary>
        Friend Function LoadKontenplan(mandant As Integer) As List(Of XElement)
            Return Load(mandant, "kontenplan.xml").Root.Elements().ToList()
        End Function

        ''' <summary>Writes the budget values over those stored for the same account and period.</summary>
        Friend Sub SaveBudget(mandant As Integer, budgets As IEnumerable(Of NBudget))
            Dim file = Path.Combine(ClientFolder(mandant), "budget.xml")
            Dim doc As XDocument
            If IO.File.Exists(file) Then
                doc = XDocument.Load(file)
            Else
                doc = New XDocument(New XComment(STAND_IN_COMMENT), New XElement("budget"))
            End If
            For Each b In budgets
                Dim konto = b.OidKonto.ToString()
                Dim periode = b.OidPeriode.ToString()
                Dim row = doc.Root.Elements("wert").FirstOrDefault(Function(e) Txt(e, "konto") = konto AndAlso Txt(e, "periode") = periode)
                If row Is Nothing Then
                    row = New XElement("wert", New XAttribute("konto", konto), New XAttribute("periode", periode))
                    doc.Root.Add(row)
                End If
                row.SetAttributeValue("kontonr", b.KontoNr)
                row.SetAttributeValue("monat", b.Periode)
                row.SetAttributeValue("betrag", b.Betrag.ToString("R", CultureInfo.InvariantCulture))
            Next
            ' No XML declaration, so the stand-in comment stays the first line.
            Using writer = Xml.XmlWriter.Create(file, New Xml.XmlWriterSettings With {.OmitXmlDeclaration = True, .Indent = True, .Encoding = New Text.UTF8Encoding(False)})
                doc.Save(writer)
            End Using
        End Sub

#End Region

#Region "Helpers"

        Private Function ClientFolder(mandant As Integer) As String
            Return Path.Combine(_folder, mandant.ToString(CultureInfo.InvariantCulture))
        End Function

        Private Function Load(fileName As String) As XDocument
            Return XDocument.Load(Path.Combine(_folder, fileName))
        End Function

        ''' <summary>A missing file of a client reads as an empty list.</summary>
        Private Function Load(mandant As Integer, fileName As String) As XDocument
            Dim file = Path.Combine(ClientFolder(mandant), fileName)
            If Not IO.File.Exists(file) Then Return New XDocument(New XElement("leer"))
            Return XDocument.Load(file)
        End Function

        Friend Shared Function Txt(e As XElement, name As String) As String
            Dim a = e.Attribute(name)
            Return If(a Is Nothing, "", a.Value)
        End Function

        Private Shared Function Num(e As XElement, name As String) As Integer
            Return Integer.Parse(Txt(e, name), CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Gid(e As XElement, name As String) As Guid
            Dim value = Txt(e, name)
            Return If(value = "", Guid.Empty, Guid.Parse(value))
        End Function

        Private Shared Function Dat(e As XElement, name As String) As Date
            Return Date.Parse(Txt(e, name), CultureInfo.InvariantCulture, DateTimeStyles.None)
        End Function

#End Region

    End Class

End Namespace
