Imports System.Data.Odbc
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Interface.Topal

''' <summary>
''' The Topal import against the Topal stand-in, each test on a fresh database with one
''' client and the business year 2024, which the Topal year 102 of the data covers.
''' </summary>
<Collection("WinForms")>
Public Class TopalImportTests

    Private ReadOnly _app As Ixtelix.Obolus.Api.Application = TestDatabase.NewYear2024()
    Private ReadOnly _folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "obolus-topal-" & Guid.NewGuid().ToString("N"))).FullName

    <Fact>
    Public Sub AccountsAndCostCentresComeInAsCostTypesCentresAndUnits()
        Dim count = NewImport(SampleFile()).ImportAccountsAndCostcenter(True, 0)

        ' 5 active P&L accounts and 5 cost centres: no balance, inactive, group or method entry.
        Assert.Equal(10, count)
        _app.Accounts.Requery()
        Assert.Equal({"110", "120", "200", "3000", "3400", "400", "4000", "5000", "6000", "P01"}, _app.Accounts.Select(Function(a) a.Id).OrderBy(Function(id) id, StringComparer.Ordinal))
        Assert.Equal({"CostType/RevenueCostType", "CostType/ExpenseCostType", "CostCenter/PrimaryCostCenter", "ProfitCenter/None"},
                     {"3000", "4000", "110", "P01"}.Select(Function(id) $"{_app.Accounts.ItemById(id).Type}/{_app.Accounts.ItemById(id).SubType}"))
        Assert.All(_app.Accounts, Sub(a) Assert.Equal(CInt(TransferCodes.TaxCodeExport), a.TransferCode))
    End Sub

    <Fact>
    Public Sub BookingsComeInWithCostTypeCostCentreAndAmounts()
        Dim topal = TopalFile({"<CostCenter ID=""11"" Code=""200"" Name=""Produktion"" />"},
            "<Transaction ID=""1"" DocNum=""7"" DocDate=""2024-03-05"" CreationDate=""2024-03-06"">",
            "  <Posting AccountFID=""2"" Amount=""123456.78"" IsDebit=""true"" Text=""Material"" />",
            "  <Posting AccountFID=""2"" CostCenterFID=""11"" Amount=""123456.78"" IsDebit=""true"" Text=""Material Produktion"" />",
            "  <Posting AccountFID=""1"" Amount=""123456.78"" IsDebit=""false"" Text=""Material"" />",
            "</Transaction>")
        Dim import = NewImport(topal)
        import.ImportAccountsAndCostcenter(True, 0)

        Assert.True(import.ImportBookings(0))

        ' The posting without a cost centre is followed by one with it, so only that one is
        ' booked; the bank posting is no P&L account.
        _app.Bookings.Requery()
        Dim booking = Assert.Single(_app.Bookings)
        Assert.Equal({"7", "4000", "200", "2"}, {booking.DocumentNrAsStr, booking.CostTypeId, booking.CostProfitCenterId, booking.DocumentIndex})
        Assert.Equal({New Date(2024, 3, 5), New Date(2024, 3, 6)}, {booking.DocumentDate, booking.CreationDate})
        Assert.Equal(123456.78, booking.Total)
        Assert.Equal(BalanceTypes.Debit, booking.BalanceType)
        Assert.Equal(BookingTypes.Fibu, booking.Type)
        Assert.Equal(BookingSubTypes.CostCenter, booking.SubType)
    End Sub

    <Fact>
    Public Sub ChartOfAccountsBecomesTheDesignTreeWithItsCounter()
        Dim import = NewImport(SampleFile())
        import.DesignName = "Topal"
        import.DesignType = DesignType.BabDesign

        Dim designId = import.ImportChartAccounts(0, 2)

        Assert.True(designId > 0)
        Dim parents = Query($"SELECT kgrp_id, kgrp_pid FROM kos_grp WHERE kgrp_tit = {designId}").ToDictionary(Function(r) r(0), Function(r) r(1))
        ' Chart of accounts under EER, the accounts of area 4 under an extra group beside area 6.
        Assert.Equal({"EER", "EER", "3", "4", "4000-1", "6", "EER"}, {"3", "4", "3000", "4000-1", "4000", "6000", "Z1"}.Select(Function(id) parents(id)))
        ' Cost centres under kst, the project under ktr; balance, inactive and method entries left out.
        Assert.Equal({"kst", "100", "100-1", "ktr"}, {"100", "110", "200", "P01"}.Select(Function(id) parents(id)))
        Assert.False(parents.ContainsKey("1") OrElse parents.ContainsKey("6500") OrElse parents.ContainsKey("500") OrElse parents.ContainsKey("M01"))
        Assert.Equal({"3 +", "4 -"}, Query($"SELECT elum_kto, elum_totnam FROM ext_lum WHERE elum_tit = {designId} AND elum_uml = 'Z1'").Select(Function(r) r(0) & " " & r(1)).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub SecondChartImportOnTheSameObjectBuildsTheWholeDesignAgain()
        ' The map of Topal codes to design nodes once outlived the first import, so the second
        ' threw "ID ... aus Topal bereits vorhanden".
        Dim import = NewImport(SampleFile())
        import.DesignType = DesignType.BabDesign
        import.DesignName = "Topal A"
        Dim first = import.ImportChartAccounts(0, 0)
        import.DesignName = "Topal B"

        Dim second = import.ImportChartAccounts(0, 0)

        Assert.NotEqual(first, second)
        Dim nodes = Function(id As Integer) Query($"SELECT kgrp_id FROM kos_grp WHERE kgrp_tit = {id}").Select(Function(r) r(0)).OrderBy(Function(s) s, StringComparer.Ordinal)
        Assert.Equal(nodes(first), nodes(second))
        Assert.Equal(2, Query($"SELECT elum_kto FROM ext_lum WHERE elum_tit = {second} AND elum_uml = 'Z1'").Count)
    End Sub

    <Fact>
    Public Sub BookingGoesToTheCostCentreOfItsExactCode()
        ' Cost centre "100" comes before "10": the booking on "10" once took the first account
        ' whose Id starts with "10".
        Dim topal = TopalFile({"<CostCenter ID=""11"" Code=""100"" Name=""Verwaltung"" />", "<CostCenter ID=""12"" Code=""10"" Name=""Lager"" ParentFID=""11"" />"},
            "<Transaction ID=""1"" DocNum=""1"" DocDate=""2024-02-01"" CreationDate=""2024-02-01"">",
            "  <Posting AccountFID=""2"" CostCenterFID=""12"" Amount=""80.00"" IsDebit=""true"" Text=""Material Lager"" />",
            "</Transaction>")
        Dim import = NewImport(topal)
        import.ImportAccountsAndCostcenter(True, 0)

        import.ImportBookings(0)

        _app.Bookings.Requery()
        Assert.Equal("10", Assert.Single(_app.Bookings).CostProfitCenterId)
    End Sub

    <Fact>
    Public Sub FailedLoginKeepsTheBookingsOfTheLastImport()
        Dim import = NewImport(SampleFile())
        import.ImportAccountsAndCostcenter(True, 0)
        Assert.True(import.ImportBookings(0))
        _app.Bookings.Requery()
        Dim count = _app.Bookings.Count
        Assert.NotEqual(0, count)
        import.Password = "falsch"
        ' The user closes the login failure's message box.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub() System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Where(Function(f) f.Text = "Login failed").ToList().ForEach(Sub(f) f.Close())
        timer.Start()

        Assert.False(import.ImportBookings(0))

        timer.Dispose()
        _app.Bookings.Requery()
        Assert.Equal(count, _app.Bookings.Count)
    End Sub

    Private Function NewImport(topalFile As String) As TopalImport
        Return New TopalImport With {.Application = _app, .IP = topalFile, .UserName = "admin", .Password = "topal", .FromClient = 1, .FromBusinessYear = 102}
    End Function

    ''' <summary>
    ''' The sample data of the Topal stand-in (stubs/Topal/sample), found above the test's folder.
    ''' </summary>
    Private Shared Function SampleFile() As String
        Return TestDatabase.RepositoryPath("stubs", "Topal", "sample", "TopalServer.xml")
    End Function

    ''' <summary>
    ''' A Topal data file of client 1, year 102 (2024), with the bank account 1020 (ID 1), the
    ''' expense account 4000 (ID 2), the cost centres and the transaction lines given.
    ''' </summary>
    Private Function TopalFile(costCentres As String(), ParamArray transactions As String()) As String
        Dim file = Path.Combine(_folder, "TopalServer.xml")
        IO.File.WriteAllText(file, String.Join(vbLf,
            "<TopalServer><User Name=""admin"" Password=""topal"" /><Client ID=""1"" Name=""Muster AG"">",
            "<FiscalYear ID=""102"" Name=""2024"" Start=""2024-01-01"" End=""2024-12-31"" />",
            "<Account ID=""1"" Code=""1020"" Name=""Bank"" AccTypeFID=""1"" />",
            "<Account ID=""2"" Code=""4000"" Name=""Materialaufwand"" AccTypeFID=""3"" />",
            String.Join(vbLf, costCentres), String.Join(vbLf, transactions),
            "</Client></TopalServer>"))
        Return file
    End Function

    Private Function Query(sql As String) As List(Of String())
        Dim rows As New List(Of String())
        Using connection As New OdbcConnection(CType(_app, IApplication).ConnectionString), command = connection.CreateCommand()
            connection.Open()
            command.CommandText = sql
            Using reader = command.ExecuteReader()
                While reader.Read()
                    rows.Add(Enumerable.Range(0, reader.FieldCount).Select(Function(i) Convert.ToString(reader(i))).ToArray())
                End While
            End Using
        End Using
        Return rows
    End Function

End Class
