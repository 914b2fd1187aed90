Imports System.Data.Odbc
Imports System.Reflection
Imports System.Xml.Linq
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Interface
Imports Ixtelix.ThirdParty.FibuInterface
Imports Ixtelix.ThirdParty.PreInterface

''' <summary>
''' 007 on the Fibu stand-in's sample data. Under Mono every QueryDenormalizer data method fails to
''' compile (it names the WPF MessageBox), so the imports are followed through FibuHandler's own
''' steps and the converters, fed by the stand-in's query as QueryDenormalizer feeds them.
''' </summary>
<Collection("WinForms")>
Public Class FibuInterfaceTests

    ''' <summary>
    ''' Start of the fiscal year used both by the year connection in AddYearConnection and by the
    ''' query settings in Query, so both address the same Fibu year.
    ''' </summary>
    Private Shared ReadOnly Year2024 As New Date(2024, 1, 1)

    ''' <summary>A client with the business year 2024, Fibu type 'fibu_typ' 7 and the base settings on a copy of the sample folder.</summary>
    Private Shared Function NewApplication(ByRef fibuFolder As String) As Ixtelix.Obolus.Api.Application
        Dim app = TestDatabase.NewYear2024()
        ' Writes the Fibu type into def_ver over ODBC so that app.GetFibuType(), as the tests call
        ' it, yields FibuMirus; the two ? placeholders are bound by position, in the order the
        ' parameters are added, not by their names.
        Using con As New OdbcConnection(DirectCast(app, IApplication).ConnectionString)
            con.Open()
            Using cmd As New OdbcCommand("INSERT INTO def_ver (dver_key, dver_num) VALUES (?, ?)", con)
                cmd.Parameters.AddWithValue("key", "fibu_typ")
                cmd.Parameters.AddWithValue("num", CInt(FibuEnum.FibuMirus))
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' fibuFolder is ByRef so each caller gets the path of its own copy of the sample, which
        ' tests then edit (konten.xml, buchungen.xml) without touching the repository or one
        ' another.
        fibuFolder = CopySample()
        ' The copy's path is stored as mirus_url, and Query passes the same folder as Url, so
        ' settings and query read the same files.
        app.Settings.AddOrUpdateValue("mirus_url", 0, 0, fibuFolder)
        app.Settings.AddOrUpdateValue("mirus_username", 0, 0, "obolus")
        app.Settings.AddOrUpdateValue("mirus_password", 0, 0, "obolus")
        ' Fails the test here if the settings are not stored, before any handler is built on them.
        Assert.True(app.Settings.Save(False))
        Return app
    End Function

    Private Shared Function CopySample() As String
        Dim source = TestDatabase.RepositoryPath("stubs", "Fibu", "sample")
        ' A GUID in format N (32 hex digits, no dashes) gives each run its own temporary folder,
        ' so runs do not share files.
        Dim target = Path.Combine(Path.GetTempPath(), "fibu-test-" & Guid.NewGuid().ToString("N"))
        For Each file In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            ' Substring(source.Length + 1) drops the source path and its separator, leaving the
            ' relative path: source\1\konten.xml becomes target\1\konten.xml; CreateDirectory then
            ' creates any missing parent folders and does nothing for existing ones.
            Dim copy = Path.Combine(target, file.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(copy))
            IO.File.Copy(file, copy)
        Next
        Return target
    End Function

    ''' <summary>The year's connection as the set-up dialog leaves it: Fibu client 1, fiscal year 2024.</summary>
    Private Shared Sub AddYearConnection(app As Ixtelix.Obolus.Api.Application)
        ' Client number 1 and Year2024 are the same values Query uses, so the handler's stored
        ' connection and the test's query point at the same Fibu data.
        Dim con = app.SelectedBusinessYear.FibuConnections.AddNew()
        con.ExternalClientNumber = 1
        con.DateFrom = Year2024
        Assert.True(app.SelectedBusinessYear.FibuConnections.Save(False))
    End Sub

    ''' <summary>The stand-in's query on client 1, year 2024: what QueryDenormalizer asks.</summary>
    Private Shared Function Query(fibuFolder As String) As IQuery
        ' Builds the query for the Fibu type written into def_ver and feeds it an NConnection
        ' holding the test folder, the credentials stored in the settings, client 1 and Year2024.
        Dim q = QueryFactory.CreateQueryInstance(FibuEnum.FibuMirus)
        q.ReadConnectionSettings(New NConnection With {.Url = fibuFolder, .Benutzer = "obolus", .Passwort = "obolus", .MandantNr = 1, .GjBeginn = Year2024}, False)
        Return q
    End Function

    ''' <summary>FibuHandler.ImportAccount, the step after QueryDenormalizer's fetch.</summary>
    Private Shared Function ImportAccount(handler As FibuHandler, accounts As IEnumerable(Of Account), activate As Boolean) As Integer()
        ' ImportAccount is non-public, so it is found with Instance Or NonPublic; Invoke passes
        ' the converted accounts, the application's account list as target and the activate flag,
        ' and the tests read the returned pair as added and updated counts ({4, 0} on a first
        ' import, {0, 5} on a repeat).
        Dim method = GetType(FibuHandler).GetMethod("ImportAccount", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return CType(method.Invoke(handler, New Object() {accounts, handler.App.Accounts, activate}), Integer())
    End Function

    Private Shared Function Kostenstellen(fibuFolder As String) As List(Of Account)
        ' Unwraps the query result's Value and converts each NAccount into an Account with
        ' KostenstelleDenormalizer, the way QueryDenormalizer hands accounts to FibuHandler.
        Return BasicUtility.ConvertAll(Of NAccount, Account, KostenstelleDenormalizer)(Query(fibuFolder).GetKostenstelleList().Value).ToList()
    End Function

    Private Shared Function Konten(fibuFolder As String) As List(Of Account)
        ' Each call builds a fresh query, so a call made after konten.xml is edited reads the
        ' edited file, as the rename check relies on.
        Return BasicUtility.ConvertAll(Of NAccount, Account, KontoDenormalizer)(Query(fibuFolder).GetKontoList(True).Value).ToList()
    End Function

    <Fact>
    Public Sub SetupConnectionStoresTheChosenClientAndYear()
        Dim folder As String = Nothing
        Dim app = NewApplication(folder)
        ' Before any year connection exists the handler must report FibuIsReady False; the dialog
        ' below is what makes it True.
        Dim handler As New FibuHandlerUI(app, app.GetFibuType())
        Assert.False(handler.FibuIsReady())

        ' The user accepts the Fibu's dialog, which preselects the first fiscal year (client 1, 2024).
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' ToList copies OpenForms first, because closing forms changes
                                   ' the collection while it is being enumerated.
                                   For Each form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                                       form.DialogResult = System.Windows.Forms.DialogResult.OK
                                   Next
                               End Sub
        timer.Start()
        handler.SetupManGjahr()
        ' Disposing the timer stops it, so it cannot answer windows opened later.
        timer.Dispose()

        Assert.True(handler.FibuIsReady())
        Dim con = app.SelectedBusinessYear.FibuConnections.Single()
        ' The stored connection text combines client number, client name and the fiscal year
        ' range, and DateTo is the year's end, both taken from the dialog's choice rather than set
        ' by the test.
        Assert.Equal("1 Muster AG (01.01.2024 - 31.12.2024)", con.ConnectionInfo)
        Assert.Equal(folder, con.WebserviceUrl)
        Assert.Equal(New Date(2024, 12, 31), con.DateTo)
        Assert.Equal(folder, app.Settings.GetValue("mirus_url", 0, 0))
    End Sub

    <Fact>
    Public Sub InitializeReadsTheStoredConnectionAndTheBaseSettingsWin()
        Dim folder As String = Nothing
        Dim app = NewApplication(folder)
        AddYearConnection(app)
        ' Overwrites the stored URL with a different value so the test can show that building the
        ' handler replaces it with mirus_url from the base settings.
        app.SelectedBusinessYear.FibuConnections.Single().WebserviceUrl = "http://old"
        Assert.True(app.SelectedBusinessYear.FibuConnections.Save(False))

        ' Only the constructor runs here, no dialog: reading the stored connection alone makes
        ' FibuIsReady True.
        Dim handler As New FibuHandlerUI(app, app.GetFibuType())

        Assert.True(handler.FibuIsReady())
        ' Requery reloads from the database, so the assertion checks the stored URL and not only
        ' the object in memory.
        app.SelectedBusinessYear.FibuConnections.Requery()
        Assert.Equal(folder, app.SelectedBusinessYear.FibuConnections.Single().WebserviceUrl)
    End Sub

    <Fact>
    Public Sub ImportAccountsAddsThenUpdatesById()
        Dim folder As String = Nothing
        Dim app = NewApplication(folder)
        Dim handler As New FibuHandler(app, app.GetFibuType())

        ' Four Kostenstellen and then five Konten are all added and none updated, since the
        ' account list starts empty.
        Assert.Equal({4, 0}, ImportAccount(handler, Kostenstellen(folder), False))
        Assert.Equal({5, 0}, ImportAccount(handler, Konten(folder), False))
        ' 500 comes back as ProfitCenter and 900 as PreliminaryCostCenter, so the Kostenstelle
        ' converter sets type and subtype per entry.
        Assert.Equal(AccountTypes.ProfitCenter, app.Accounts.ItemById("500").Type)
        Assert.Equal(AccountSubTypes.PreliminaryCostCenter, app.Accounts.ItemById("900").SubType)
        Assert.Equal(AccountSubTypes.RevenueCostType, app.Accounts.ItemById("3000").SubType)
        Assert.Equal(1200.0, app.Accounts.ItemById("6000").Expense)
        ' With activate False, 6500 keeps its inactive state from the sample; the repeat import
        ' with True changes that.
        Assert.False(app.Accounts.ItemById("6500").IsActive)

        ' Renamed in the Fibu: the second import matches by Id and updates; activate sets IsActive.
        Dim file = Path.Combine(folder, "1", "konten.xml")
        Dim doc = XDocument.Load(file)
        ' Only the name attribute of konto nr 6000 changes; saving the file lets the next Konten
        ' call read "Miete".
        doc.Root.Elements("konto").Single(Function(e) e.Attribute("nr").Value = "6000").SetAttributeValue("name", "Miete")
        doc.Save(file)
        ' All five Konten are matched by Id, so none is added and all five count as updated,
        ' unchanged ones included.
        Assert.Equal({0, 5}, ImportAccount(handler, Konten(folder), True))

        app.Accounts.Requery()
        ' 9 = 4 Kostenstellen + 5 Konten: the repeat import created no duplicates.
        Assert.Equal(9, app.Accounts.Count)
        Assert.Equal("Miete", app.Accounts.ItemById("6000").Name)
        Assert.True(app.Accounts.ItemById("6500").IsActive)
    End Sub

    <Fact>
    Public Sub BookingsAreFoundAgainBySourceIdAndLine_DeletedLinesOnlyWhenImported()
        Dim folder As String = Nothing
        Dim app = NewApplication(folder)
        Dim handler As New FibuHandler(app, app.GetFibuType())
        ' Accounts are imported first because BuchungDenormalizer is given app.Accounts, and the
        ' bookings carry account ids such as CostCenterId 200 and ProfitCenterId 500.
        ImportAccount(handler, Kostenstellen(folder), False)
        ImportAccount(handler, Konten(folder), False)

        Dim q = Query(folder)
        ' The period list goes in with the bookings so each booking gets its PeriodDate; the same
        ' query q is reused for the change and delete fetches below.
        Dim bookings = BuchungDenormalizer.Convert(q.GetBuchungList(True).Value, app.Accounts, q.GetPeriodeList().Value.ToList()).ToList()
        Assert.Equal(4, bookings.Count)
        For Each booking In bookings
            app.Bookings.Add(booking)
        Next
        Assert.True(app.Bookings.Save(False))
        app.Bookings.Requery()

        ' Source id and line index, both strings, are the pair by which stored bookings are found
        ' again for updates and deletions.
        Dim material = app.Bookings.FindBySrcIdAndDocumentIndex("40000000-0000-0000-0000-000000000002", "1")
        Assert.Equal("200", material.CostCenterId)
        Assert.Equal(New Date(2024, 2, 1), material.PeriodDate)
        Assert.Equal(BalanceTypes.Debit, material.BalanceType)
        Dim sale = app.Bookings.FindBySrcIdAndDocumentIndex("40000000-0000-0000-0000-000000000003", "2")
        Assert.Equal("500", sale.ProfitCenterId)
        Assert.Equal(BalanceTypes.Credit, sale.BalanceType)

        ' Line 1 of document 1002 changes in the Fibu: the changes import copies it onto the stored
        ' booking (FibuHandler.UpdateProperties), which keeps its Id.
        Dim file = Path.Combine(folder, "1", "buchungen.xml")
        Dim doc = XDocument.Load(file)
        ' First checks out the first line of beleg 1002; changing betrag and geaendert puts it
        ' into the changes window queried below.
        Dim changed = doc.Root.Elements("buchung").First(Function(e) e.Attribute("beleg").Value = "1002")
        changed.SetAttributeValue("betrag", "900.00")
        changed.SetAttributeValue("geaendert", "2024-04-01T08:00:00")
        doc.Save(file)
        ' A window from and to the change date returns only the changed line, and Single would
        ' throw if more came back; accounts are reached here through Bookings.Manager.Accounts.
        Dim update = BuchungDenormalizer.Convert(q.GetBuchungList(True, New Date(2024, 4, 1), New Date(2024, 4, 1)).Value, app.Bookings.Manager.Accounts, q.GetPeriodeList().Value.ToList()).Single()
        ' The Id is kept to show afterwards that the update changed the stored row rather than
        ' replacing it.
        Dim id = material.Id
        ' UpdateProperties is non-public; it gets the Booking property descriptors, the fetched
        ' booking as source and the stored booking as target, and copies the values onto the
        ' target.
        GetType(FibuHandler).GetMethod("UpdateProperties", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(handler, New Object() {ComponentModel.TypeDescriptor.GetProperties(GetType(Booking)), update, material})
        Assert.True(app.Bookings.Save(False))
        app.Bookings.Requery()
        ' Still four bookings after saving: the update added no row.
        Assert.Equal(4, app.Bookings.Count)
        Assert.Equal(900.0, app.Bookings.FindBySrcIdAndDocumentIndex(update.SourceId, "1").Total)
        Assert.Equal(id, app.Bookings.FindBySrcIdAndDocumentIndex(update.SourceId, "1").Id)

        ' Document 1001 is deleted in the Fibu: of its two lines only the imported one is found.
        For Each line In doc.Root.Elements("buchung").Where(Function(e) e.Attribute("beleg").Value = "1001")
            line.SetAttributeValue("geloescht", "2024-04-02T09:00:00")
        Next
        doc.Save(file)
        ' DelBuchungDenormalizer is given app.Bookings, and only lines matching a stored booking
        ' come out, here the single line with cost type 6000.
        Dim deleted = DelBuchungDenormalizer.Convert(q.GetDelBuchungList(New Date(2024, 4, 1), New Date(2024, 4, 30)).Value, app.Bookings).ToList()
        Assert.Equal("40000000-0000-0000-0000-000000000001", deleted.Single().SourceId)
        Assert.Equal("6000", deleted.Single().CostTypeId)
    End Sub

    <Fact>
    Public Sub TheChartGoesUnderTheIncomeStatementAndTheCostCentresUnderKst()
        Dim folder As String = Nothing
        Dim app = NewApplication(folder)
        Dim handler As New FibuHandler(app, app.GetFibuType())
        ' The design is saved before any node is appended, so it exists in the database when its
        ' nodes are saved.
        Dim design As New Design With {.Name = "Fibu", .Type = DesignType.BabDesign, .CreateEAGroupDef = app.GetGroupEA()}
        app.Designs.Add(design)
        Assert.True(design.Save(False))

        Dim centres = Kostenstellen(folder)
        ' VB needs Call to use a method on a new instance as a statement; AppendTree adds the
        ' Kontenplan tree to the design.
        Call New KontenplanDenormalizer(Query(folder).GetKontenplanTree().Value, design).AppendTree()
        ' AppendKostenstellenplan is non-public, so it is invoked by reflection with the design
        ' and the converted Kostenstellen.
        GetType(FibuHandler).GetMethod("AppendKostenstellenplan", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(handler, New Object() {design, centres})
        Assert.True(design.Save(False))
        ' Design and nodes are saved separately; both must succeed.
        Assert.True(design.Nodes.Save(False))

        Assert.Equal("G40", design.FindNodeById("5000").ParentNode.Id)
        Assert.Equal("EER", design.FindNodeById("G4").ParentNode.Id)
        Dim hkst = design.FindNodeById("HKST")
        Assert.Equal("kst", hkst.ParentNode.Id)
        ' Sorted before comparing, because only the set of children under HKST is checked, not
        ' their order.
        Assert.Equal({"100", "200", "500", "900"}, hkst.Nodes.Select(Function(n) n.Id).OrderBy(Function(id) id).ToArray())
        Assert.Equal(DesignNodeTypes.Account, design.FindNodeById("100").Type)
    End Sub

End Class
