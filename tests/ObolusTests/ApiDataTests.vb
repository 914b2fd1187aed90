Imports System.Globalization
Imports System.Threading
Imports Ixtelix.Common.UI
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Dal

''' <summary>
''' The Api's data jobs on a SQLite database, then the rules they rest on.
''' </summary>
Public Class ApiDataTests

    ''' <summary>A logged-in Application with client 1 "Muster AG" and its business year 1 (2024) selected.</summary>
    Private Shared Function NewClientAndYear(Optional beginning As Date = #1/1/2024#, Optional ending As Date = #12/31/2024#) As Application
        ' The client is saved and chosen before the year is added, because the tests expect the
        ' first saved client and the first saved year to take number 1 and expect business years
        ' to belong to the current client (a new client shows no years in
        ' RowsAreStampedWithAndKeptToTheirClientAndYear).
        Dim app = TestDatabase.NewApplication()
        Dim manager As ICommonManager = app
        manager.AddNewClient().ClientName = "Muster AG"
        Assert.True(manager.SaveClients())
        manager.SetClient(1)
        Dim year = manager.AddNewBusinessYear()
        ' The default bounds give a plain calendar year 2024; the period tests pass other bounds
        ' to reach shifted and 13-month years.
        year.YearBeginning = beginning
        year.YearEnding = ending
        Assert.True(manager.SaveBusinessYears())
        manager.SetBusinessYear(1)
        Return app
    End Function

    Private Shared Function AddAccount(app As Application, id As String, type As AccountTypes) As Account
        ' Each account is saved at once under the client and year chosen at that moment, and the
        ' saved row is returned so callers can hang it on bookings, methods or managers; id "4000"
        ' yields the name "Konto 4000".
        Dim account = app.Accounts.AddNew()
        account.Id = id
        account.Name = "Konto " & id
        account.Type = type
        Assert.True(app.Accounts.Save())
        Return account
    End Function

    Private Shared Function Scalar(sql As String) As String
        ' The value is turned into an invariant-culture string so counts and joined columns
        ' compare as text such as "0" or "1|01.03.2024|1000" on any machine culture.
        Return Convert.ToString(OboDataSet.GetInstance.ExecuteScalar(sql), CultureInfo.InvariantCulture)
    End Function

#Region "One test per job"

    <Fact>
    Public Sub ChoosingClientAndYearSelectsThem()
        Dim app = NewClientAndYear()
        Dim manager As ICommonManager = app
        Assert.Equal("Muster AG", manager.CurrentClient.ClientName)
        Assert.Equal(1, app.SelectedBusinessYear.Id)
        ' Asking for year 2, which client 1 does not have, leaves no current year rather than
        ' keeping year 1.
        manager.SetBusinessYear(2)
        Assert.Null(manager.CurrentBusinessYear)
    End Sub

    <Fact>
    Public Sub ClientsAndYearsAreSavedAndAClientIsDeletedWithItsData()
        Dim app = NewClientAndYear()
        Dim manager As ICommonManager = app
        ' The account gives client 1 rows in kos_ges and kos_kpl, so the later counts show that
        ' DeleteRefData removed them.
        AddAccount(app, "4000", AccountTypes.CostType)
        manager.AddNewClient().ClientName = "Beta GmbH"
        Assert.True(manager.SaveClients())
        ' Ordering by ClientId pins the expected order: Muster AG was saved first as client 1,
        ' Beta GmbH as client 2.
        Assert.Equal({"Muster AG", "Beta GmbH"}, manager.ClientsSrc.OrderBy(Function(c) c.ClientId).Select(Function(c) c.ClientName))

        ' Deleting and saving the client row removes only the client; its accounts go with the
        ' DeleteRefData call on ClientNumber 1 that follows.
        Assert.True(manager.CurrentClient.Delete())
        Assert.True(manager.SaveClients())
        Assert.True(manager.DeleteRefData("ClientNumber", 1))
        manager.RefreshClients()
        Assert.Equal({"Beta GmbH"}, manager.ClientsSrc.Select(Function(c) c.ClientName))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM kos_ges"))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM kos_kpl"))
    End Sub

    <Fact>
    Public Sub PeriodCalendarOfABusinessYear()
        ' An April-to-March year: Quarter2 is the year's months 4 to 6, so 1 Jul to 30 Sep 2025,
        ' and Month11 is February 2026, which ends on the 28th because 2026 is no leap year.
        Dim year = NewClientAndYear(#4/1/2025#, #3/31/2026#).SelectedBusinessYear
        ' GetAvailablePeriods returns a flag set, so the four quarters are compared as one
        ' Or-combined value.
        Assert.Equal(Periods.Quarter1 Or Periods.Quarter2 Or Periods.Quarter3 Or Periods.Quarter4, year.GetAvailablePeriods(Periodicity.Quarterly))
        Assert.Equal(#7/1/2025#, year.PeriodToDate(Periods.Quarter2, True))
        Assert.Equal(#9/30/2025#, year.PeriodToDate(Periods.Quarter2, False))
        Assert.Equal(#2/28/2026#, year.PeriodToDate(Periods.Month11, False))
        Assert.Equal({12, 4, 2}, {year.CountOfMonths, year.CountOfQuarters, year.CountOfSemesters})
    End Sub

    <Fact>
    Public Sub ChartOfAccountsIsFilteredByTypeAndChecked()
        Dim app = NewClientAndYear()
        AddAccount(app, "4000", AccountTypes.CostType)
        AddAccount(app, "100", AccountTypes.CostCenter)
        AddAccount(app, "900", AccountTypes.ProfitCenter)
        Assert.Equal({"100"}, app.AccountsFilteredByTypes(AccountTypes.CostCenter).Select(Function(a) a.Id))
        Dim range = app.AccountRanges.AddNew()
        ' The range admits cost types numbered 3000 to 4999; "4000" passes, while "900" is neither
        ' a cost type nor inside the range.
        range.AccNbrFrom = "3000" : range.AccNbrTo = "4999" : range.Type = AccountTypes.CostType : range.InterpretationsType = 1
        Assert.True(app.AccountRanges.Save())
        Assert.True(app.AccountRanges.CheckAccountRange(app.Accounts.ItemById("4000")))
        Assert.False(app.AccountRanges.CheckAccountRange(app.Accounts.ItemById("900")))
    End Sub

    <Fact>
    Public Sub CostCenterManagerIsAssignedToAnAccount()
        Dim app = NewClientAndYear()
        ' This local is a cost-centre manager row, not the ICommonManager used in the other tests.
        Dim manager = app.CostCenterManagers.AddNew()
        manager.Code = "K1" : manager.Name = "Muster" : manager.FirstName = "Hans"
        Assert.True(app.CostCenterManagers.Save())
        AddAccount(app, "100", AccountTypes.CostCenter).CostCenterManager = manager
        Assert.True(app.Accounts.Save())
        ' Requery reloads from the database, so the assertion reads the saved link, not the object
        ' set in memory; the text joins code, first name and name.
        app.Accounts.Requery()
        Assert.Equal("K1 Hans Muster", app.Accounts.ItemById("100").CostCenterManager.ToString())
    End Sub

    <Fact>
    Public Sub MethodsAndTheirTimeWindowsAreSaved()
        Dim app = NewClientAndYear()
        Dim method = app.Methods.AddNew()
        ' The time window is tied to the method by its Id "M1", so the method must be saved before
        ' the window refers to it.
        method.Id = "M1" : method.Name = "Fläche" : method.Type = MethodTypes.MetWithTimeFrame
        method.Account1 = AddAccount(app, "100", AccountTypes.CostCenter)
        Assert.True(app.Methods.Save())
        Dim window = app.MethodTimeWindows.AddNew()
        window.MetId = "M1" : window.MonthFrom = 1 : window.MonthTo = 6
        Assert.True(app.MethodTimeWindows.Save())
        app.Methods.Requery()
        app.MethodTimeWindows.Requery()
        Assert.Equal("100", app.Methods.ItemById("M1").Account1.Id)
        ' The first saved window takes key 1; MonthTo 6 closes the window opened at month 1.
        Assert.Equal(6, app.MethodTimeWindows.ItemByPk(1).MonthTo)
    End Sub

    <Fact>
    Public Sub BookingIsEnteredFoundAndDeleted()
        Dim app = NewClientAndYear()
        Dim booking = app.Bookings.AddNew()
        booking.Type = BookingTypes.Accrual
        booking.DocumentNumber = 101
        booking.DocumentDate = #3/15/2024#
        booking.CostType = AddAccount(app, "6000", AccountTypes.CostType)
        booking.CostProfitCenter = AddAccount(app, "100", AccountTypes.CostCenter)
        booking.Total = 1200.5
        booking.BalanceType = BalanceTypes.Debit
        ' booking.Error is passed as the assertion message, so a failed save shows the validation
        ' text.
        Assert.True(app.Bookings.Save(), booking.Error)
        app.Bookings.Requery()
        ' The booking is looked up by document number, cost or profit centre "100" and cost type
        ' "6000"; the first saved booking takes id 1.
        Dim found = app.Bookings.FindByDocNrACnrcostprofitid(101, "100", "6000")
        Assert.Equal({"101", "1"}, {found.DocumentNrAsStr, found.IdAsStr})
        Assert.True(found.Delete())
        Assert.True(app.Bookings.Save())
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM roh_buc"))
    End Sub

    <Fact>
    Public Sub FibuConnectionsPerYearAndOptionsFromDefVer()
        Dim app = NewClientAndYear()
        Dim connection = app.SelectedBusinessYear.FibuConnections.AddNew()
        connection.FibuType = FibuTypes.Topal
        connection.ConnectionInfo = "http://localhost/topal"
        Assert.True(app.SelectedBusinessYear.FibuConnections.Save())
        ' Saving a Topal connection alone leaves GetFibuType at None; the type is read from
        ' def_ver, as the insert below shows.
        Assert.Equal(FibuTypes.None, app.GetFibuType())
        ' One insert sets three options: fibu_typ with dver_num 6 is expected to read as Topal,
        ' gruppe_ea with dver_bez '1' turns GetGroupEA on, and mirus_perioden with dver_bez NULL
        ' leaves that option off.
        OboDataSet.GetInstance.ExecuteNonQuery("INSERT INTO def_ver (dver_key, dver_num, dver_bez) VALUES ('fibu_typ', 6, NULL), ('gruppe_ea', 0, '1'), ('mirus_perioden', 0, NULL)")
        Assert.Equal(FibuTypes.Topal, app.GetFibuType())
        Assert.True(app.GetGroupEA())
        Assert.False(app.GetMirusOptionPeriodEqualBookDate())
        ' The connection text lands in def_extd, keyed by the client and business year it was
        ' added under.
        Assert.Equal("http://localhost/topal", Scalar("SELECT ConnectionInfo FROM def_extd WHERE ClientNumber = 1 AND BusinessYearNr = 1"))
    End Sub

    <Fact>
    Public Sub SettingsFiltersAndNumberRangesAreSaved()
        Dim app = NewClientAndYear()
        app.Settings.AddOrUpdateValue("mirus_url", 0, 0, "http://localhost/a")
        ' A second AddOrUpdateValue with the same key and numbers replaces the value, so only one
        ' Settings row holds the later value.
        app.Settings.AddOrUpdateValue("mirus_url", 0, 0, "http://localhost/b")
        Assert.True(app.Settings.Save(False))
        Dim filter = app.Filters.AddNew()
        filter.Module = 1 : filter.Name = "März" : filter.DateFrom = "01.03.2024"
        Assert.True(app.Filters.Save(False))
        Dim range = app.NumberRanges.AddNew()
        range.Description = "Hauptbuch" : range.NumberFrom = 1000 : range.NumberTo = 1999
        Assert.True(app.NumberRanges.Save(False))
        ' Settings is cast to ISettings to reach Requery, so GetValue reads the saved value back
        ' from the database.
        DirectCast(app.Settings, ISettings).Requery()
        Assert.Equal("http://localhost/b", app.Settings.GetValue("mirus_url", 0, 0))
        ' The filter's DateFrom is stored as typed in sfil_v2, and NumberFrom in nrc_erstwert.
        Assert.Equal("1|01.03.2024|1000", Scalar("SELECT (SELECT COUNT(*) FROM Settings) || '|' || (SELECT sfil_v2 FROM sta_fil) || '|' || (SELECT nrc_erstwert FROM nrc_main)"))
    End Sub

    <Fact>
    Public Sub LicenceRefusalStaysARefusal()
        Dim app = TestDatabase.NewApplication()
        ' A fresh database has no licence: ReadLicense reports InvalidLicense, no modules or
        ' customer name are licensed, the session is view-only, and signing in or off throws
        ' ArgumentNullException.
        Assert.Equal(CInt(Ixtelix.LicReader.ExecutionMode.InvalidLicense), app.ReadLicense())
        Assert.Equal("", app.LicensedCustomerName)
        Assert.Equal(0, app.GetValidModuleQuantity(2001))
        Assert.Equal("", app.GetActivatedModuleCode())
        Assert.True(app.IsViewOnly)
        Assert.False(app.IsExpert)
        Assert.Throws(Of ArgumentNullException)(Sub() app.RegisterSignIn("test"))
        Assert.Throws(Of ArgumentNullException)(Sub() app.RegisterSignOff("test"))
    End Sub

    <Fact>
    Public Sub ZipAndUnzipReplacingTheTarget()
        Dim app = TestDatabase.NewApplication()
        ' A Guid in "N" form gives each run its own temp folder.
        Dim root = Path.Combine(Path.GetTempPath(), "obolus-zip-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "src", "sub"))
        File.WriteAllText(Path.Combine(root, "src", "a.txt"), "a")
        File.WriteAllText(Path.Combine(root, "src", "sub", "b.txt"), "b")
        Directory.CreateDirectory(Path.Combine(root, "out"))
        ' old.txt sits in the target before extraction; the file list at the end holds only the
        ' zipped files, so the test expects the target to be replaced rather than merged.
        File.WriteAllText(Path.Combine(root, "out", "old.txt"), "old")
        app.CreateZip({"a.txt", Path.Combine("sub", "b.txt")}, Path.Combine(root, "x.zip"), Path.Combine(root, "src"))
        ' ExtractZip is expected to return the number of files extracted, two here.
        Assert.Equal(2, app.ExtractZip(Path.Combine(root, "x.zip"), Path.Combine(root, "out")))
        ' Substring(root.Length + 5) skips the root, a separator, "out" and another separator (1 +
        ' 3 + 1 = 5), so "root\out\sub\b.txt" becomes "sub\b.txt"; sorting makes the comparison
        ' independent of file-system order.
        Assert.Equal({"a.txt", Path.Combine("sub", "b.txt")}, Directory.GetFiles(Path.Combine(root, "out"), "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(root.Length + 5)).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub DisplayLanguageSetsTheCultures()
        Dim app = TestDatabase.NewApplication()
        ' Both thread cultures are saved and restored in Finally, so later tests on this thread do
        ' not run under the cultures set here.
        Dim culture = Thread.CurrentThread.CurrentCulture
        Dim uiCulture = Thread.CurrentThread.CurrentUICulture
        Try
            app.SetDisplayLanguage("F")
            Assert.Equal({"fr-CH", "fr-CH"}, {CultureInfo.CurrentCulture.Name, CultureInfo.CurrentUICulture.Name})
            ' "EN" is expected to leave the culture at fr-CH, while an unknown code such as "x"
            ' falls back to de-CH.
            app.SetDisplayLanguage("EN")
            Assert.Equal("fr-CH", CultureInfo.CurrentCulture.Name)
            app.SetDisplayLanguage("x")
            Assert.Equal("de-CH", CultureInfo.CurrentCulture.Name)
        Finally
            Thread.CurrentThread.CurrentCulture = culture
            Thread.CurrentThread.CurrentUICulture = uiCulture
        End Try
    End Sub

    <Fact>
    Public Sub RawSqlAndDeleteRefData()
        Dim app = NewClientAndYear()
        AddAccount(app, "4000", AccountTypes.CostType)
        ' The single account row in kos_kpl is the one row updated.
        Assert.Equal(1, OboDataSet.GetInstance.ExecuteNonQuery("UPDATE kos_kpl SET kkpl_bez = 'Material'"))
        Assert.Equal("Material", Scalar("SELECT kkpl_bez FROM kos_kpl"))
        Dim manager As ICommonManager = app
        ' A blank column name is refused with False.
        Assert.False(manager.DeleteRefData(" ", 1))
        ' Deleting by BusinessYearNr 1 empties the per-year kos_kpl, while the per-client kos_ges
        ' row stays, giving "0|1".
        Assert.True(manager.DeleteRefData("BusinessYearNr", 1))
        Assert.Equal("0|1", Scalar("SELECT (SELECT COUNT(*) FROM kos_kpl) || '|' || (SELECT COUNT(*) FROM kos_ges)"))
    End Sub

#End Region

#Region "Rules the jobs rest on"

    <Fact>
    Public Sub RowsAreStampedWithAndKeptToTheirClientAndYear()
        Dim app = NewClientAndYear()
        Dim manager As ICommonManager = app
        Dim year2 = manager.AddNewBusinessYear()
        year2.YearBeginning = #1/1/2025# : year2.YearEnding = #12/31/2025#
        Assert.True(manager.SaveBusinessYears())
        AddAccount(app, "4000", AccountTypes.CostType)
        ' After switching to year 2 the account list is empty, and the same id "4000" can be added
        ' again there.
        manager.SetBusinessYear(2)
        Assert.Empty(app.Accounts)
        AddAccount(app, "4000", AccountTypes.CostType)
        manager.AddNewClient().ClientName = "Beta GmbH"
        Assert.True(manager.SaveClients())
        manager.SetClient(2)
        Assert.Empty(manager.BusinessYearsSrc)
        ' The inner ORDER BY fixes the order group_concat sees; each account row is stamped with
        ' its own client and year, 1/1 and 1/2, while each kos_ges row carries only the client.
        Assert.Equal("1/1,1/2", Scalar("SELECT group_concat(ClientNumber || '/' || BusinessYearNr) FROM (SELECT * FROM kos_kpl ORDER BY BusinessYearNr)"))
        Assert.Equal("1,1", Scalar("SELECT group_concat(ClientNumber) FROM kos_ges"))
    End Sub

    <Fact>
    Public Sub DeletingReferenceDataMatchesTheRowsOwnClientAndYearNotTheExternalOnes()
        Dim app = NewClientAndYear()
        Dim connection = app.SelectedBusinessYear.FibuConnections.AddNew()
        connection.FibuType = FibuTypes.Topal
        ' The external numbers 2/2 point at the other bookkeeping system; the deletes for 2 must
        ' leave this row, whose own client and year are 1/1.
        connection.ExternalClientNumber = 2
        connection.ExternalBusinessYearNr = 2
        Assert.True(app.SelectedBusinessYear.FibuConnections.Save())
        Dim manager As ICommonManager = app
        Assert.True(manager.DeleteRefData("ClientNumber", 2))
        Assert.True(manager.DeleteRefData("BusinessYearNr", 2))
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM def_extd"))
    End Sub

    <Fact>
    Public Sub AccountTypeFiltersCombineTypesAndFollowNewAccounts()
        Dim app = NewClientAndYear()
        AddAccount(app, "4000", AccountTypes.CostType)
        AddAccount(app, "100", AccountTypes.CostCenter)
        ' Or-combined types match an account of any one of them; only "100" qualifies until "900"
        ' is added.
        Assert.Single(app.AccountsFilteredByTypes(AccountTypes.CostCenter Or AccountTypes.ProfitCenter))
        AddAccount(app, "900", AccountTypes.ProfitCenter)
        Assert.Equal({"100", "900"}, app.AccountsFilteredByTypes(AccountTypes.CostCenter Or AccountTypes.ProfitCenter).Select(Function(a) a.Id).OrderBy(Function(id) id))
        Assert.Equal({"4000", "900"}, app.Accounts.FilterByAccountTypes(AccountTypes.CostType Or AccountTypes.ProfitCenter).Select(Function(a) a.Id).OrderBy(Function(id) id))
        ' AccountTypes.None yields Nothing, not an empty list.
        Assert.Null(app.AccountsFilteredByTypes(AccountTypes.None))
    End Sub

    <Fact>
    Public Sub BookingReportsEachMissingValueOnItsOwnColumnAndIsNotSaved()
        Dim app = NewClientAndYear()
        Dim booking = app.Bookings.AddNew()
        ' 1 Jan 2025 lies outside the 2024 year, so DocumentDate reports an error too, along with
        ' every unset column.
        booking.DocumentDate = #1/1/2025#
        Assert.False(app.Bookings.Save())
        Dim errors As ComponentModel.IDataErrorInfo = booking
        For Each column In {"DocumentNumber", "DocumentNrAsStr", "DocumentDate", "Type", "BalanceType", "CostType", "CostProfitMetod", "Total"}
            Assert.NotEqual("", errors(column))
        Next
        booking.DocumentDate = #12/31/2024#
        booking.DocumentNumber = 5
        booking.Type = BookingTypes.Import
        booking.BalanceType = BalanceTypes.Credit
        booking.CostType = AddAccount(app, "6000", AccountTypes.CostType)
        ' A cost-type account is refused as cost or profit centre with InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Sub() booking.CostProfitCenter = booking.CostType)
        booking.CostProfitCenter = AddAccount(app, "900", AccountTypes.ProfitCenter)
        booking.Total = 10
        Assert.True(app.Bookings.Save(), booking.Error)
        ' A profit centre fills rbuc_kstktr and rbuc_ktr with "900" and leaves rbuc_kst empty;
        ' Credit is stored as "h".
        Assert.Equal("900||900|h", Scalar("SELECT rbuc_kstktr || '|' || rbuc_kst || '|' || rbuc_ktr || '|' || rbuc_shf FROM roh_buc"))
    End Sub

    <Fact>
    Public Sub PeriodCalendarEdges()
        Dim year = NewClientAndYear(#1/15/2024#, #1/14/2025#).SelectedBusinessYear
        ' a year from mid-month touches 13 calendar months
        Assert.Equal(13, year.GetAvailablePeriodsAsList(Periodicity.Monthly).Count)
        Assert.Equal(13, year.CountOfMonths)
        Assert.Equal(Periods.Year, year.GetAvailablePeriods(Periodicity.Year))
        Assert.Equal(#1/14/2025#, year.PeriodToDate(Periods.Year, False))
        ' Periods outside the year, several flags at once, or no flag all throw ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() year.PeriodToDate(Periods.Month14, True))
        Assert.Throws(Of ArgumentException)(Function() year.PeriodToDate(Periods.Month01 Or Periods.Month02, True))
        Assert.Throws(Of ArgumentException)(Function() year.PeriodToDate(Periods.None, True))
        Assert.True(year.ValidatePeriods(Periods.Month13))
        ' Month13 exists in this 13-month year; Quarter5 is expected to be rejected.
        Assert.False(year.ValidatePeriods(Periods.Quarter5))
        Assert.Throws(Of ArgumentException)(Sub() year.CheckOfBusinessYearPeriods(Periods.Month14))
    End Sub

    <Fact>
    Public Sub SavedFilterChecksItsValuesAndKnowsWhenItIsEmpty()
        Dim app = NewClientAndYear()
        Dim filter = app.Filters.AddNew()
        ' "abc" is no number, and the date is written in a form other than the "01.03.2024"
        ' accepted in the settings test; the error text carries one line per failing value, three
        ' lines here.
        filter.Module = 1 : filter.Name = "Falsch" : filter.DocumentNumberFrom = "abc" : filter.DateFrom = "2024-03-01" : filter.TotalTo = "15.5"
        Assert.False(app.Filters.Save(False))
        Assert.Equal(3, filter.Error.Split({Environment.NewLine}, StringSplitOptions.None).Length)
        Assert.True(filter.HasFilterParams())
        ' ClearFilterParams removes the failing values, so the filter saves once only BookingText
        ' is set.
        filter.ClearFilterParams()
        Assert.False(filter.HasFilterParams())
        filter.BookingText = "Miete"
        Assert.True(filter.HasFilterParams())
        Assert.True(app.Filters.Save(False))
    End Sub

#End Region

End Class
