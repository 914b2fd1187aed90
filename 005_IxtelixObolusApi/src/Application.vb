' Gives COM and .NET callers one entry point to the shared dataset. It lazily builds and caches
' one instance of each entity collection, reads and checks the licence, handles login and the
' sign-in and sign-off records, and offers small database, date and zip helpers. Collections live
' in the base manager's keyed store, so each property returns the same instance until Dispose
' resets the store. Licence state is built in a fixed order: ReadLicense fills the reader,
' ActivableModules filters its valid modules, and LicCheckManager is built from both against the
' current connection, so licence queries need ReadLicense to run first. Changing ProfileName goes
' through the OnPropertyChanged override, which repoints the dataset's connection and drops the
' check manager and filtered-account cache so they rebuild for the new database.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Ixtelix.Ces.Api
Imports Ixtelix.LicenseCheckManager
Imports Ixtelix.LicReader
Imports Ixtelix.Obolus.Dal
Imports Ixtelix.Security
Imports Ixtelix.TextTranslation
Imports Ixtelix.Utilities
Imports Microsoft.Win32

''' <summary>
''' The class is COM-visible with no generated class interface and IApplication as its default
''' interface, so COM callers reach only IApplication members; the typed collection properties reach
''' them through the private IApplication_ wrappers further down. The BaseManager(Of OboDataSet)
''' base supplies DS, the keyed store behind GetCollection and SetCollection, the connection details
''' and the change-notification plumbing this class overrides.
''' </summary>
<DisplayName("Application")>
<Description("Lädt die Daten aus der Danbank und ermöglicht den Zugriff auf die Entitätsklassen.")>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IApplication))>
<ProgId("Obolus.Api")>
<Guid("8E99818C-8282-48AC-A052-96D5BE5C4318")>
Public Class Application
	Inherits Ixtelix.Data.BaseManager(Of OboDataSet)
	Implements IApplication, Common.UI.ICommonManager

	''' <summary>
	''' Held apart from the connection itself; the getter maps Nothing to an empty string, and a
	''' real change triggers the reconnect logic in OnPropertyChanged.
	''' </summary>
	Private _profileName As String
	''' <summary>
	''' The flag combination the cached filtered collection was built for; AccountTypes.None marks
	''' that no cache is valid.
	''' </summary>
	Private _filteredByTypes As AccountTypes
	''' <summary>
	''' Returned by AccountsFilteredByTypes while the requested types equal _filteredByTypes;
	''' cleared by ResetFilteredAccounts and by reset, add or delete events on the main Accounts
	''' collection.
	''' </summary>
	Private _accountsFilteredByTypes As Accounts
	''' <summary>
	''' Kept in its own field rather than in the keyed collection store, created on first access,
	''' and nothing in this class clears it.
	''' </summary>
	Private _globalBABFormats As GlobalBABFormats

	''' <summary>
	''' The base gets the dataset from OboDataSet.GetInstance, the same call the raw query helpers
	''' below use, so collections built through DS and those queries work on one dataset and one
	''' connection.
	''' </summary>
	Public Sub New()
		MyBase.New(OboDataSet.GetInstance)
	End Sub

	''' <summary>
	''' The session values are stored on DS, not in fields here, so everything sharing that dataset
	''' sees the same user, branch, client and business year.
	''' </summary>
	Public Property CurrentUser As String Implements IApplication.CurrentUser
		Get
			Return DS.CurrentUser
		End Get
		Set(ByVal Value As String)
			DS.CurrentUser = Value
		End Set
	End Property

	Public Property BranchNumber As Integer Implements IApplication.BranchNumber
		Get
			Return DS.BranchNumber
		End Get
		Set(ByVal Value As Integer)
			DS.BranchNumber = Value
		End Set
	End Property

	''' <summary>
	''' SelectedClient looks the client up again on every read, so a new ClientNumber takes effect
	''' at once with no cache of its own to clear.
	''' </summary>
	Public Property ClientNumber As Integer Implements IApplication.ClientNumber
		Get
			Return DS.ClientNumber
		End Get
		Set(ByVal Value As Integer)
			DS.ClientNumber = Value
		End Set
	End Property

	''' <summary>
	''' The number is resolved only inside the selected client's own BusinessYears, not across all
	''' clients.
	''' </summary>
	Public Property BusinessYearNr As Integer Implements IApplication.BusinessYearNr
		Get
			Return DS.BusinessYearNr
		End Get
		Set(ByVal Value As Integer)
			DS.BusinessYearNr = Value
		End Set
	End Property

	''' <summary>
	''' Every collection property follows this pattern: look the key up in the base store, construct
	''' with Me on the first miss, then cast the stored object back. The instance is reused until
	''' ResetCollections empties the store in Dispose.
	''' </summary>
	Public ReadOnly Property AccountRanges As AccountRanges
		Get
			If GetCollection("AccountRanges") Is Nothing Then
				SetCollection("AccountRanges", New AccountRanges(Me))
			End If
			Return DirectCast(GetCollection("AccountRanges"), AccountRanges)
		End Get
	End Property

	''' <summary>
	''' Declared Default, so in VB app(True) reads this property. As with every Nld property, the
	''' flag is used only when the instance is first created under its own key. Later calls return
	''' that cached instance whatever flag they pass, and it stays separate from the instance behind
	''' AccountRanges.
	''' </summary>
	Default Public ReadOnly Property AccountRangesNld(ByVal noLoadData As Boolean) As AccountRanges
		Get
			If GetCollection("AccountRangesNld") Is Nothing Then
				SetCollection("AccountRangesNld", New AccountRanges(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("AccountRangesNld"), AccountRanges)
		End Get
	End Property

	''' <summary>
	''' This is the only collection whose ListChanged is wired up, so resets, additions and
	''' deletions here drop the filtered-accounts cache; the Nld variant and the filtered
	''' collections are not hooked.
	''' </summary>
	Public ReadOnly Property Accounts As Accounts
		Get
			If GetCollection("Accounts") Is Nothing Then
				Dim chart As New Accounts(Me)
				AddHandler chart.ListChanged, AddressOf Accounts_ListChanged
				SetCollection("Accounts", chart)
			End If
			Return DirectCast(GetCollection("Accounts"), Accounts)
		End Get
	End Property

	''' <summary>
	''' A separate instance from Accounts with no ListChanged handler, so changes made through it do
	''' not invalidate _accountsFilteredByTypes.
	''' </summary>
	Public ReadOnly Property AccountsNld(ByVal noLoadData As Boolean) As Accounts
		Get
			If GetCollection("AccountsNld") Is Nothing Then
				SetCollection("AccountsNld", New Accounts(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("AccountsNld"), Accounts)
		End Get
	End Property

	Public ReadOnly Property BabData As BabData
		Get
			If GetCollection("BabData") Is Nothing Then
				SetCollection("BabData", New BabData(Me))
			End If
			Return DirectCast(GetCollection("BabData"), BabData)
		End Get
	End Property

	Public ReadOnly Property BabDataNld(ByVal noLoadData As Boolean) As BabData
		Get
			If GetCollection("BabDataNld") Is Nothing Then
				SetCollection("BabDataNld", New BabData(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("BabDataNld"), BabData)
		End Get
	End Property

	Public ReadOnly Property Babs As Babs
		Get
			If GetCollection("Babs") Is Nothing Then
				SetCollection("Babs", New Babs(Me))
			End If
			Return DirectCast(GetCollection("Babs"), Babs)
		End Get
	End Property

	Public ReadOnly Property BabsNld(ByVal noLoadData As Boolean) As Babs
		Get
			If GetCollection("BabsNld") Is Nothing Then
				SetCollection("BabsNld", New Babs(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("BabsNld"), Babs)
		End Get
	End Property

	Public ReadOnly Property Bookings As Bookings
		Get
			If GetCollection("Bookings") Is Nothing Then
				SetCollection("Bookings", New Bookings(Me))
			End If
			Return DirectCast(GetCollection("Bookings"), Bookings)
		End Get
	End Property

	Public ReadOnly Property BookingsNld(ByVal noLoadData As Boolean) As Bookings
		Get
			If GetCollection("BookingsNld") Is Nothing Then
				SetCollection("BookingsNld", New Bookings(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("BookingsNld"), Bookings)
		End Get
	End Property

	Public ReadOnly Property BudgetData As BudgetData
		Get
			If GetCollection("BudgetData") Is Nothing Then
				SetCollection("BudgetData", New BudgetData(Me))
			End If
			Return DirectCast(GetCollection("BudgetData"), BudgetData)
		End Get
	End Property

	Public ReadOnly Property BudgetDataNld(ByVal noLoadData As Boolean) As BudgetData
		Get
			If GetCollection("BudgetDataNld") Is Nothing Then
				SetCollection("BudgetDataNld", New BudgetData(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("BudgetDataNld"), BudgetData)
		End Get
	End Property

	Public ReadOnly Property BudgetDataDetails As BudgetDataDetails
		Get
			If GetCollection("BudgetDataDetails") Is Nothing Then
				SetCollection("BudgetDataDetails", New BudgetDataDetails(Me))
			End If
			Return DirectCast(GetCollection("BudgetDataDetails"), BudgetDataDetails)
		End Get
	End Property

	Public ReadOnly Property BudgetDataDetailsNld(ByVal noLoadData As Boolean) As BudgetDataDetails
		Get
			If GetCollection("BudgetDataDetailsNld") Is Nothing Then
				SetCollection("BudgetDataDetailsNld", New BudgetDataDetails(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("BudgetDataDetailsNld"), BudgetDataDetails)
		End Get
	End Property

	Public ReadOnly Property BusinessYears As BusinessYears
		Get
			If GetCollection("BusinessYears") Is Nothing Then
				SetCollection("BusinessYears", New BusinessYears(Me))
			End If
			Return DirectCast(GetCollection("BusinessYears"), BusinessYears)
		End Get
	End Property

	Public ReadOnly Property BusinessYearsNld(ByVal noLoadData As Boolean) As BusinessYears
		Get
			If GetCollection("BusinessYearsNld") Is Nothing Then
				SetCollection("BusinessYearsNld", New BusinessYears(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("BusinessYearsNld"), BusinessYears)
		End Get
	End Property

	Public ReadOnly Property Clients As Clients
		Get
			If GetCollection("Clients") Is Nothing Then
				SetCollection("Clients", New Clients(Me))
			End If
			Return DirectCast(GetCollection("Clients"), Clients)
		End Get
	End Property

	Public ReadOnly Property ClientsNld(ByVal noLoadData As Boolean) As Clients
		Get
			If GetCollection("ClientsNld") Is Nothing Then
				SetCollection("ClientsNld", New Clients(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("ClientsNld"), Clients)
		End Get
	End Property

	Public ReadOnly Property CostCenterManagers As CostCenterManagers
		Get
			If GetCollection("CostCenterManagers") Is Nothing Then
				SetCollection("CostCenterManagers", New CostCenterManagers(Me))
			End If
			Return DirectCast(GetCollection("CostCenterManagers"), CostCenterManagers)
		End Get
	End Property

	Public ReadOnly Property CostCenterManagersNld(ByVal noLoadData As Boolean) As CostCenterManagers
		Get
			If GetCollection("CostCenterManagersNld") Is Nothing Then
				SetCollection("CostCenterManagersNld", New CostCenterManagers(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("CostCenterManagersNld"), CostCenterManagers)
		End Get
	End Property

	Public ReadOnly Property DesignNodes As DesignNodes
		Get
			If GetCollection("DesignNodes") Is Nothing Then
				SetCollection("DesignNodes", New DesignNodes(Me))
			End If
			Return DirectCast(GetCollection("DesignNodes"), DesignNodes)
		End Get
	End Property

	Public ReadOnly Property DesignNodesNld(ByVal noLoadData As Boolean) As DesignNodes
		Get
			If GetCollection("DesignNodesNld") Is Nothing Then
				SetCollection("DesignNodesNld", New DesignNodes(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("DesignNodesNld"), DesignNodes)
		End Get
	End Property

	Public ReadOnly Property Designs As Designs
		Get
			If GetCollection("Designs") Is Nothing Then
				SetCollection("Designs", New Designs(Me))
			End If
			Return DirectCast(GetCollection("Designs"), Designs)
		End Get
	End Property

	Public ReadOnly Property DesignsNld(ByVal noLoadData As Boolean) As Designs
		Get
			If GetCollection("DesignsNld") Is Nothing Then
				SetCollection("DesignsNld", New Designs(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("DesignsNld"), Designs)
		End Get
	End Property

	Public ReadOnly Property DesignViews As DesignViews
		Get
			If GetCollection("DesignViews") Is Nothing Then
				SetCollection("DesignViews", New DesignViews(Me))
			End If
			Return DirectCast(GetCollection("DesignViews"), DesignViews)
		End Get
	End Property

	Public ReadOnly Property DesignViewsNld(ByVal noLoadData As Boolean) As DesignViews
		Get
			If GetCollection("DesignViewsNld") Is Nothing Then
				SetCollection("DesignViewsNld", New DesignViews(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("DesignViewsNld"), DesignViews)
		End Get
	End Property

	Public ReadOnly Property FibuConnections As FibuConnections
		Get
			If GetCollection("FibuConnections") Is Nothing Then
				SetCollection("FibuConnections", New FibuConnections(Me))
			End If
			Return DirectCast(GetCollection("FibuConnections"), FibuConnections)
		End Get
	End Property

	Public ReadOnly Property FibuConnectionsNld(ByVal noLoadData As Boolean) As FibuConnections
		Get
			If GetCollection("FibuConnectionsNld") Is Nothing Then
				SetCollection("FibuConnectionsNld", New FibuConnections(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("FibuConnectionsNld"), FibuConnections)
		End Get
	End Property

	Public ReadOnly Property Filters As Filters
		Get
			If GetCollection("Filters") Is Nothing Then
				SetCollection("Filters", New Filters(Me))
			End If
			Return DirectCast(GetCollection("Filters"), Filters)
		End Get
	End Property

	Public ReadOnly Property FiltersNld(ByVal noLoadData As Boolean) As Filters
		Get
			If GetCollection("FiltersNld") Is Nothing Then
				SetCollection("FiltersNld", New Filters(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("FiltersNld"), Filters)
		End Get
	End Property

	Public ReadOnly Property Methods As Methods
		Get
			If GetCollection("Methods") Is Nothing Then
				SetCollection("Methods", New Methods(Me))
			End If
			Return DirectCast(GetCollection("Methods"), Methods)
		End Get
	End Property

	Public ReadOnly Property MethodsNld(ByVal noLoadData As Boolean) As Methods
		Get
			If GetCollection("MethodsNld") Is Nothing Then
				SetCollection("MethodsNld", New Methods(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("MethodsNld"), Methods)
		End Get
	End Property

	Public ReadOnly Property MethodTimeWindows As MethodTimeWindows
		Get
			If GetCollection("MethodTimeWindows") Is Nothing Then
				SetCollection("MethodTimeWindows", New MethodTimeWindows(Me))
			End If
			Return DirectCast(GetCollection("MethodTimeWindows"), MethodTimeWindows)
		End Get
	End Property

	Public ReadOnly Property MethodTimeWindowsNld(ByVal noLoadData As Boolean) As MethodTimeWindows
		Get
			If GetCollection("MethodTimeWindowsNld") Is Nothing Then
				SetCollection("MethodTimeWindowsNld", New MethodTimeWindows(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("MethodTimeWindowsNld"), MethodTimeWindows)
		End Get
	End Property

	Public ReadOnly Property NumberRanges As NumberRanges
		Get
			If GetCollection("NumberRanges") Is Nothing Then
				SetCollection("NumberRanges", New NumberRanges(Me))
			End If
			Return DirectCast(GetCollection("NumberRanges"), NumberRanges)
		End Get
	End Property

	Public ReadOnly Property NumberRangesNld(ByVal noLoadData As Boolean) As NumberRanges
		Get
			If GetCollection("NumberRangesNld") Is Nothing Then
				SetCollection("NumberRangesNld", New NumberRanges(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("NumberRangesNld"), NumberRanges)
		End Get
	End Property

	Public ReadOnly Property PFEntries As PFEntries
		Get
			If GetCollection("PFEntries") Is Nothing Then
				SetCollection("PFEntries", New PFEntries(Me))
			End If
			Return DirectCast(GetCollection("PFEntries"), PFEntries)
		End Get
	End Property

	Public ReadOnly Property PFEntriesNld(ByVal noLoadData As Boolean) As PFEntries
		Get
			If GetCollection("PFEntriesNld") Is Nothing Then
				SetCollection("PFEntriesNld", New PFEntries(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("PFEntriesNld"), PFEntries)
		End Get
	End Property

	''' <summary>
	''' Unlike the other collections this one is Friend and has no IApplication wrapper, so only
	''' code in this assembly can reach it.
	''' </summary>
	Friend ReadOnly Property PFTAccounts As PFTAccounts
		Get
			If GetCollection("PFTAccounts") Is Nothing Then
				SetCollection("PFTAccounts", New PFTAccounts(Me))
			End If
			Return DirectCast(GetCollection("PFTAccounts"), PFTAccounts)
		End Get
	End Property

	Friend ReadOnly Property PFTAccountsNld(ByVal noLoadData As Boolean) As PFTAccounts
		Get
			If GetCollection("PFTAccountsNld") Is Nothing Then
				SetCollection("PFTAccountsNld", New PFTAccounts(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("PFTAccountsNld"), PFTAccounts)
		End Get
	End Property

	Public ReadOnly Property PFTypes As PFTypes
		Get
			If GetCollection("PFTypes") Is Nothing Then
				SetCollection("PFTypes", New PFTypes(Me))
			End If
			Return DirectCast(GetCollection("PFTypes"), PFTypes)
		End Get
	End Property

	Public ReadOnly Property PFTypesNld(ByVal noLoadData As Boolean) As PFTypes
		Get
			If GetCollection("PFTypesNld") Is Nothing Then
				SetCollection("PFTypesNld", New PFTypes(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("PFTypesNld"), PFTypes)
		End Get
	End Property

	''' <summary>
	''' DeleteOldMirusSettings reloads this cached instance after its direct SQL delete.
	''' </summary>
	Public ReadOnly Property Settings As Settings
		Get
			If GetCollection("Settings") Is Nothing Then
				SetCollection("Settings", New Settings(Me))
			End If
			Return DirectCast(GetCollection("Settings"), Settings)
		End Get
	End Property

	Public ReadOnly Property SettingsNld(ByVal noLoadData As Boolean) As Settings
		Get
			If GetCollection("SettingsNld") Is Nothing Then
				SetCollection("SettingsNld", New Settings(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("SettingsNld"), Settings)
		End Get
	End Property

	Public ReadOnly Property TotalDefinitions As TotalDefinitions
		Get
			If GetCollection("TotalDefinitions") Is Nothing Then
				SetCollection("TotalDefinitions", New TotalDefinitions(Me))
			End If
			Return DirectCast(GetCollection("TotalDefinitions"), TotalDefinitions)
		End Get
	End Property

	Public ReadOnly Property TotalDefinitionsNld(ByVal noLoadData As Boolean) As TotalDefinitions
		Get
			If GetCollection("TotalDefinitionsNld") Is Nothing Then
				SetCollection("TotalDefinitionsNld", New TotalDefinitions(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("TotalDefinitionsNld"), TotalDefinitions)
		End Get
	End Property

	Public ReadOnly Property TotalFormulas As TotalFormulas
		Get
			If GetCollection("TotalFormulas") Is Nothing Then
				SetCollection("TotalFormulas", New TotalFormulas(Me))
			End If
			Return DirectCast(GetCollection("TotalFormulas"), TotalFormulas)
		End Get
	End Property

	Public ReadOnly Property TotalFormulasNld(ByVal noLoadData As Boolean) As TotalFormulas
		Get
			If GetCollection("TotalFormulasNld") Is Nothing Then
				SetCollection("TotalFormulasNld", New TotalFormulas(Me, noLoadData))
			End If
			Return DirectCast(GetCollection("TotalFormulasNld"), TotalFormulas)
		End Get
	End Property

#Region "IApplication collections"
	''' <summary>
	''' Each wrapper returns the typed public property, or its Nld variant with the caller's flag,
	''' as its interface type. Interface and COM callers therefore share the same cached instances
	''' as .NET callers.
	''' </summary>
	Private ReadOnly Property IApplication_AccountRanges As IAccountRanges Implements IApplication.AccountRanges
		Get
			Return Me.AccountRanges
		End Get
	End Property

	Private ReadOnly Property IApplication_AccountRangesNld(ByVal noLoadData As Boolean) As IAccountRanges Implements IApplication.AccountRangesNld
		Get
			Return Me.AccountRangesNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_Accounts As IAccounts Implements IApplication.Accounts
		Get
			Return Me.Accounts
		End Get
	End Property

	Private ReadOnly Property IApplication_AccountsNld(ByVal noLoadData As Boolean) As IAccounts Implements IApplication.AccountsNld
		Get
			Return AccountsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_BabData As IBabData Implements IApplication.BabData
		Get
			Return Me.BabData
		End Get
	End Property

	Private ReadOnly Property IApplication_BabDataNld(ByVal noLoadData As Boolean) As IBabData Implements IApplication.BabDataNld
		Get
			Return BabDataNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_Babs As IBabs Implements IApplication.Babs
		Get
			Return Me.Babs
		End Get
	End Property

	Private ReadOnly Property IApplication_BabsNld(ByVal noLoadData As Boolean) As IBabs Implements IApplication.BabsNld
		Get
			Return BabsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_Bookings As IBookings Implements IApplication.Bookings
		Get
			Return Me.Bookings
		End Get
	End Property

	Private ReadOnly Property IApplication_BookingsNld(ByVal noLoadData As Boolean) As IBookings Implements IApplication.BookingsNld
		Get
			Return BookingsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_BudgetData As IBudgetData Implements IApplication.BudgetData
		Get
			Return Me.BudgetData
		End Get
	End Property

	Private ReadOnly Property IApplication_BudgetDataNld(ByVal noLoadData As Boolean) As IBudgetData Implements IApplication.BudgetDataNld
		Get
			Return BudgetDataNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_BudgetDataDetails As IBudgetDataDetails Implements IApplication.BudgetDataDetails
		Get
			Return Me.BudgetDataDetails
		End Get
	End Property

	Private ReadOnly Property IApplication_BudgetDataDetailsNld(ByVal noLoadData As Boolean) As IBudgetDataDetails Implements IApplication.BudgetDataDetailsNld
		Get
			Return BudgetDataDetailsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_BusinessYears As IBusinessYears Implements IApplication.BusinessYears
		Get
			Return Me.BusinessYears
		End Get
	End Property

	Private ReadOnly Property IApplication_BusinessYearsNld(ByVal noLoadData As Boolean) As IBusinessYears Implements IApplication.BusinessYearsNld
		Get
			Return BusinessYearsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_Clients As IClients Implements IApplication.Clients
		Get
			Return Me.Clients
		End Get
	End Property

	Private ReadOnly Property IApplication_ClientsNld(ByVal noLoadData As Boolean) As IClients Implements IApplication.ClientsNld
		Get
			Return ClientsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_CostCenterManagers As ICostCenterManagers Implements IApplication.CostCenterManagers
		Get
			Return Me.CostCenterManagers
		End Get
	End Property

	Private ReadOnly Property IApplication_CostCenterManagersNld(ByVal noLoadData As Boolean) As ICostCenterManagers Implements IApplication.CostCenterManagersNld
		Get
			Return CostCenterManagersNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_DesignNodes As IDesignNodes Implements IApplication.DesignNodes
		Get
			Return Me.DesignNodes
		End Get
	End Property

	Private ReadOnly Property IApplication_DesignNodesNld(ByVal noLoadData As Boolean) As IDesignNodes Implements IApplication.DesignNodesNld
		Get
			Return DesignNodesNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_Designs As IDesigns Implements IApplication.Designs
		Get
			Return Me.Designs
		End Get
	End Property

	Private ReadOnly Property IApplication_DesignsNld(ByVal noLoadData As Boolean) As IDesigns Implements IApplication.DesignsNld
		Get
			Return DesignsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_DesignViews As IDesignViews Implements IApplication.DesignViews
		Get
			Return Me.DesignViews
		End Get
	End Property

	Private ReadOnly Property IApplication_DesignViewsNld(ByVal noLoadData As Boolean) As IDesignViews Implements IApplication.DesignViewsNld
		Get
			Return DesignViewsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_FibuConnections As IFibuConnections Implements IApplication.FibuConnections
		Get
			Return Me.FibuConnections
		End Get
	End Property

	Private ReadOnly Property IApplication_FibuConnectionsNld(ByVal noLoadData As Boolean) As IFibuConnections Implements IApplication.FibuConnectionsNld
		Get
			Return FibuConnectionsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_Filters As IFilters Implements IApplication.Filters
		Get
			Return Me.Filters
		End Get
	End Property

	Private ReadOnly Property IApplication_FiltersNld(ByVal noLoadData As Boolean) As IFilters Implements IApplication.FiltersNld
		Get
			Return FiltersNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_Methods As IMethods Implements IApplication.Methods
		Get
			Return Me.Methods
		End Get
	End Property

	Private ReadOnly Property IApplication_MethodsNld(ByVal noLoadData As Boolean) As IMethods Implements IApplication.MethodsNld
		Get
			Return MethodsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_MethodTimeWindows As IMethodTimeWindows Implements IApplication.MethodTimeWindows
		Get
			Return Me.MethodTimeWindows
		End Get
	End Property

	Private ReadOnly Property IApplication_MethodTimeWindowsNld(ByVal noLoadData As Boolean) As IMethodTimeWindows Implements IApplication.MethodTimeWindowsNld
		Get
			Return MethodTimeWindowsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_NumberRanges As INumberRanges Implements IApplication.NumberRanges
		Get
			Return Me.NumberRanges
		End Get
	End Property

	Private ReadOnly Property IApplication_NumberRangesNld(ByVal noLoadData As Boolean) As INumberRanges Implements IApplication.NumberRangesNld
		Get
			Return NumberRangesNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_PFEntries As IPFEntries Implements IApplication.PFEntries
		Get
			Return Me.PFEntries
		End Get
	End Property

	Private ReadOnly Property IApplication_PFEntriesNld(ByVal noLoadData As Boolean) As IPFEntries Implements IApplication.PFEntriesNld
		Get
			Return PFEntriesNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_PFTypes As IPFTypes Implements IApplication.PFTypes
		Get
			Return Me.PFTypes
		End Get
	End Property

	Private ReadOnly Property IApplication_PFTypesNld(ByVal noLoadData As Boolean) As IPFTypes Implements IApplication.PFTypesNld
		Get
			Return PFTypesNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_Settings As ISettings Implements IApplication.Settings
		Get
			Return Me.Settings
		End Get
	End Property

	Private ReadOnly Property IApplication_SettingsNld(ByVal noLoadData As Boolean) As ISettings Implements IApplication.SettingsNld
		Get
			Return SettingsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_TotalDefinitions As ITotalDefinitions Implements IApplication.TotalDefinitions
		Get
			Return Me.TotalDefinitions
		End Get
	End Property

	Private ReadOnly Property IApplication_TotalDefinitionsNld(ByVal noLoadData As Boolean) As ITotalDefinitions Implements IApplication.TotalDefinitionsNld
		Get
			Return TotalDefinitionsNld(noLoadData)
		End Get
	End Property

	Private ReadOnly Property IApplication_TotalFormulas As ITotalFormulas Implements IApplication.TotalFormulas
		Get
			Return Me.TotalFormulas
		End Get
	End Property

	Private ReadOnly Property IApplication_TotalFormulasNld(ByVal noLoadData As Boolean) As ITotalFormulas Implements IApplication.TotalFormulasNld
		Get
			Return TotalFormulasNld(noLoadData)
		End Get
	End Property
#End Region

	''' <summary>
	''' Product-specific setup runs before the base initialization: message lookups get the product
	''' number, the schema definition is loaded from embedded resources and the Security object is
	''' created. All three are in place when MyBase.Init runs.
	''' </summary>
	Protected Overrides Sub Init()
		GetLabelsMessages.ProductNumber = Products.Obolus
		DS.LoadDbdfFromResx(FileResources.ObolusDBShema)
		_security = New Ixtelix.Security.Security(Products.Obolus)
		MyBase.Init()
	End Sub

	<Description("Gibt den aktuellen ConnectionString zur Datenbank zurück.")>
	Private ReadOnly Property IApplication_ConnectionString() As String Implements IApplication.ConnectionString
		Get
			Return MyBase.ConnectionString
		End Get
	End Property

	Public Property ProfileName() As String Implements IApplication.ProfileName
		Get
			Return If(_profileName Is Nothing, "", _profileName)
		End Get
		Set(ByVal value As String)
			' VB string comparison treats Nothing and "" as equal, so assigning "" to an unset
			' profile raises no change. Any real change calls OnPropertyChanged, which reconnects
			' the dataset, drops the licence check manager, updates Security and resets the
			' filtered accounts.
			If _profileName <> value Then
				_profileName = value
				OnPropertyChanged("ProfileName")
			End If
		End Set
	End Property

	''' <summary>
	''' Read from the License that ReadLicense loads into the lazily created reader.
	''' </summary>
	Public ReadOnly Property LicensedCustomerName As String Implements IApplication.LicensedCustomerName
		Get
			Return LicReaderManager.License.FullCustomerName
		End Get
	End Property

	''' <summary>
	''' Falls back to view-only whenever licence information is incomplete. An execution mode of
	''' ViewOnly, no check manager (InitManager failed) or no activated module each return True;
	''' otherwise the activated module's code is compared as text with "1003".
	''' </summary>
	Friend ReadOnly Property IsViewOnly() As Boolean
		Get
			If LicReaderManager Is Nothing Then Return True
			If LicReaderManager.ExecutionMode = ExecutionMode.ViewOnly Then Return True
			If LicCheckManager Is Nothing OrElse LicCheckManager.ActivatedModule Is Nothing Then Return True

			Return String.Equals(LicCheckManager.ActivatedModule.CodeOnly.ToString(), "1003")
		End Get
	End Property

	''' <summary>
	''' The quantity of licensed module 2007 as computed by GetValidModuleQuantity; 0 when that
	''' module is not among the valid modules.
	''' </summary>
	Friend ReadOnly Property ExcelInterface() As Integer
		Get
			Return GetValidModuleQuantity(2007)
		End Get
	End Property

	Friend ReadOnly Property Budget() As Integer
		Get
			' Module 2001's quantity wins when present. Only when it is 0 does an activated module
			' with code 1002 count as 1, and a missing check manager or activated module then
			' gives 0. Example: no module 2001 and activated code 1002 gives 1; module 2001 with
			' NumberUsed and UserQuantity 5 gives 5 whatever the activated code.
			Dim quantity As Integer = GetValidModuleQuantity(2001)
			If quantity = 0 Then
				If LicCheckManager Is Nothing OrElse LicCheckManager.ActivatedModule Is Nothing Then Return 0

				If LicCheckManager.ActivatedModule.CodeOnly.ToString() = "1002" Then quantity = 1
			End If
			Return quantity
		End Get
	End Property

	''' <summary>
	''' True only when a module is activated and its code, as text, is "1000". Missing licence state
	''' gives False here, whereas IsViewOnly defaults to True.
	''' </summary>
	Friend ReadOnly Property IsExpert() As Boolean
		Get
			If LicCheckManager Is Nothing OrElse LicCheckManager.ActivatedModule Is Nothing Then Return False

			Return String.Equals(LicCheckManager.ActivatedModule.CodeOnly.ToString(), "1000")
		End Get
	End Property

	Friend ReadOnly Property LicCheckManager() As LicCheckManager
		Get
			' Built lazily against the current provider and connection string. If InitManager
			' fails, the field is set back to Nothing, so callers get Nothing and the next access
			' tries again. Building reads ActivableModules, which throws while the reader has no
			' License. ReadLicense and a ProfileName change clear the field so it is rebuilt for
			' the new licence or database.
			If _licCheckManager Is Nothing Then
				_licCheckManager = New LicCheckManager()
				_licCheckManager.SetConnection(ProviderName, ConnectionString)
				If _licCheckManager.InitManager(ActivableModules, LicReaderManager) = False Then
					_licCheckManager = Nothing
				End If
			End If
			Return _licCheckManager
		End Get
	End Property
	Private _licCheckManager As LicCheckManager

	Friend ReadOnly Property LicReaderManager() As LicReaderManager
		Get
			' Created on first access and not replaced anywhere in this class, so ReadLicense
			' reloads into the same reader object.
			If _licReaderManager Is Nothing Then
				_licReaderManager = New LicReaderManager()
			End If
			Return _licReaderManager
		End Get
	End Property
	Private _licReaderManager As LicReaderManager

	Friend ReadOnly Property ActivableModules As List(Of LicensedModule)
		Get
			' Cached until ReadLicense sets it back to Nothing. The code filter is half-open: 1000
			' is included and 2000 is not. So codes such as 2001 and 2007, checked by Budget and
			' ExcelInterface, never become activable and are read here only through
			' GetValidModuleQuantity.
			If _activableModules Is Nothing Then
				If LicReaderManager.License Is Nothing Then
					Throw New NullReferenceException("The license has not previoulsy been read.")
				End If

				_activableModules = New List(Of LicensedModule)()
				For Each validModule As LicensedModule In LicReaderManager.ValidModules
					' ONLY the Obolus modules.
					If validModule.Code >= 1000 AndAlso validModule.Code < 2000 Then
						_activableModules.Add(validModule)
					End If
				Next
			End If
			Return _activableModules
		End Get
	End Property
	Private _activableModules As List(Of LicensedModule)

	''' <summary>
	''' Passes through to Security; once Dispose has released Security, the getter returns 0 and the
	''' setter does nothing.
	''' </summary>
	Public Property LoginTimeout() As Integer Implements IApplication.LoginTimeout
		Get
			If Security Is Nothing Then Return 0

			Return Security.LoginTimeout
		End Get
		Set(ByVal value As Integer)
			If Security IsNot Nothing Then
				Security.LoginTimeout = value
			End If
		End Set
	End Property

	Private ReadOnly Property Security() As Ixtelix.Security.Security
		Get
			Return _security
		End Get
	End Property
	Private _security As Ixtelix.Security.Security

	''' <summary>
	''' Looked up afresh on each read from the cached Clients collection by ClientNumber, so it
	''' follows ClientNumber with no extra state.
	''' </summary>
	Public ReadOnly Property SelectedClient As Client Implements IApplication.SelectedClient
		Get
			Return Clients.ItemById(ClientNumber)
		End Get
	End Property

	''' <summary>
	''' Nothing when no client is selected; otherwise the year is searched only among that client's
	''' own BusinessYears.
	''' </summary>
	Public ReadOnly Property SelectedBusinessYear As BusinessYear Implements IApplication.SelectedBusinessYear
		Get
			If SelectedClient Is Nothing Then Return Nothing

			Return SelectedClient.BusinessYears.ItemById(BusinessYearNr)
		End Get
	End Property

	''' <summary>
	''' Only structural changes (reset, add, delete) invalidate the cache; ItemChanged and other
	''' change types leave it in place. Dropping the reference makes the next
	''' AccountsFilteredByTypes call build a fresh collection.
	''' </summary>
	Private Sub Accounts_ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs)
		Select Case e.ListChangedType
			Case System.ComponentModel.ListChangedType.Reset, System.ComponentModel.ListChangedType.ItemAdded, System.ComponentModel.ListChangedType.ItemDeleted
				_accountsFilteredByTypes = Nothing
		End Select
	End Sub

	''' <summary>
	''' For None, returns Nothing without touching the cache. A different type set replaces the
	''' remembered type and drops the cache, which is then rebuilt from the flag names in the enum's
	''' ToString output. Example: two combined flags print as two names separated by a comma. Each
	''' name is parsed back case-insensitively and converted by Account.ConvertType, giving a
	''' criterion of the form "(Type = 'x') OR (Type = 'y')" for the new Accounts collection.
	''' </summary>
	Public Function AccountsFilteredByTypes(ByVal type As AccountTypes) As Accounts
		If type = AccountTypes.None Then Return Nothing
		If _filteredByTypes <> type Then
			_filteredByTypes = type
			_accountsFilteredByTypes = Nothing
		End If
		If _accountsFilteredByTypes Is Nothing Then
			Dim types As String() = type.ToString.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
			Dim strCrit As String = ""
			Dim t As AccountTypes
			For Each s As String In types
				' A part that does not parse as an AccountTypes value aborts the whole build with
				' InvalidOperationException and leaves the cache empty.
				If Not System.Enum.TryParse(s, True, t) Then Throw New InvalidOperationException("Type konnte nicht konvertiert werden!")

				' The separator is added only once the criterion already holds a term, so the
				' first term has no leading OR.
				If Not String.IsNullOrWhiteSpace(strCrit) Then
					strCrit &= " OR "
				End If
				strCrit &= "(Type = '" & Account.ConvertType(t) & "')"
			Next
			_accountsFilteredByTypes = New Accounts(Me, strCrit)
		End If
		Return _accountsFilteredByTypes
	End Function

	Public ReadOnly Property GlobalBABFormats() As GlobalBABFormats Implements IApplication.GlobalBABFormats
		Get
			' Built once per Application object on first use and then returned unchanged.
			If (_globalBABFormats Is Nothing) Then
				_globalBABFormats = New GlobalBABFormats(Me)
			End If
			Return _globalBABFormats
		End Get
	End Property

	''' <summary>
	''' Shared, so it can be called before any instance exists. A 64-bit process reads the program
	''' directory through the Wow6432Node path, where a 32-bit installation's machine-wide keys
	''' appear; a 32-bit process reads the plain path, which registry redirection maps to the same
	''' place. The result depends only on whether the marker file exists in that directory.
	''' </summary>
	Public Shared ReadOnly Property IsSageStart() As Boolean
		Get
			Dim prgDir As String
			If Environment.Is64BitProcess Then
				prgDir = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\IXTELIX\Obolus\Projekt", "Prgdir", ""))
			Else
				prgDir = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\IXTELIX\Obolus\Projekt", "Prgdir", ""))
			End If

			If File.Exists(System.IO.Path.Combine(prgDir, "obosgstartlic.txt")) Then Return True
			Return False
		End Get
	End Property

	''' <summary>
	''' Only exactly 1 maps to True; 0, 2 or -1 all give False.
	''' </summary>
	Friend Shared Function ConvertBoolean(value As Integer) As Boolean
		If value = 1 Then Return True
		Return False
	End Function

	''' <summary>
	''' The inverse of the Integer overload: True gives 1 and False gives 0, so a round trip through
	''' both keeps 0 and 1 unchanged.
	''' </summary>
	Friend Shared Function ConvertBoolean(value As Boolean) As Integer
		If value Then Return 1
		Return 0
	End Function

	Public Sub SetDisplayLanguage(ByVal langCode As String) Implements IApplication.SetDisplayLanguage

		If Not String.IsNullOrWhiteSpace(langCode) AndAlso langCode.Length = 1 Then
			Dim lang As Char = langCode.Chars(0)
			Dim lCulture As CultureInfo

			Select Case lang
				Case "F"c
					lCulture = CultureInfo.GetCultureInfo("fr-CH")
				Case "I"c
					lCulture = CultureInfo.GetCultureInfo("it-CH")
				Case "E"c
					lCulture = CultureInfo.GetCultureInfo("en-US")
				Case Else
					lCulture = CultureInfo.GetCultureInfo("de-CH")
			End Select
			' Sets both the UI and the formatting culture on the calling thread only, plus the
			' Windows Forms application culture; other threads keep their cultures.
			Thread.CurrentThread.CurrentUICulture = lCulture
			Thread.CurrentThread.CurrentCulture = lCulture
			System.Windows.Forms.Application.CurrentCulture = lCulture
		End If
	End Sub

	Public Sub RegisterSignIn(ByVal appLogin As String) Implements IApplication.RegisterSignIn
		' Reading LicCheckManager may build it here, which needs a licence already read; if
		' InitManager failed it stays Nothing and the sign-in is refused with an exception.
		If LicCheckManager Is Nothing Then Throw New ArgumentNullException("LicCheckManager has not been initialized.")

		' The entry starts as informational with empty details. Each failure below downgrades it
		' to Error and overwrites description, so when both steps fail, the module message is the
		' one recorded.
		Dim type As EntryType = EntryType.InfoNoCheck
		Dim description As String = ""

		Dim serverName As String = ""
		Dim dbName As String = ""
		Dim userName As String = ""
		Try
			' Server, database name and user come from the connection profile of the current
			' ProfileName. If resolving it throws, they stay empty strings and the entry records
			' the failure instead of aborting the sign-in.
			Dim connInfo As New ConnectionInfo() With {.ProfileName = ProfileName}
			serverName = connInfo.CesProfile.DBServerName
			dbName = connInfo.CesProfile.DBName
			userName = connInfo.CesProfile.DBUser

		Catch ex As Exception
			type = EntryType.Error
			description = "It wasn't possible to retrieve the DB settings for the Application."
		End Try

		Dim moduleCode As Integer = 0
		' With no activated module, the entry becomes an Error and the module code stays 0.
		If LicCheckManager Is Nothing OrElse LicCheckManager.ActivatedModule Is Nothing Then
			type = EntryType.Error
			description = "The activated module for the Device is missing."
		Else
			Try
				moduleCode = LicCheckManager.ActivatedModule.CodeOnly
			Catch ex As Exception
				type = EntryType.Error
				description = "It wasn't possible to convert the Activated Module Code to Integer."
			End Try
		End If

		' Sign-in hands the entry to the check manager's timer-based method with True as the
		' second argument, whereas sign-off writes it directly through CreateLCProofEntry with
		' False.
		LicCheckManager.StartTimerToCreateLCProofEntry(type, True, userName, dbName, serverName, appLogin, moduleCode, description)
	End Sub

	Public Sub RegisterSignOff(ByVal appLogin As String) Implements IApplication.RegisterSignOff
		' Uses the current profile and check manager; RegisterSignOffWithProfileNameChanged covers
		' the case where the profile has already been switched.
		RegisterSignOff(appLogin, Me.ProfileName, Me.LicCheckManager)
	End Sub

	Public Sub RegisterSignOffWithProfileNameChanged(ByVal appLogin As String, ByVal lastProfileName As String) Implements IApplication.RegisterSignOffWithProfileNameChanged
		' After a profile switch the current connection points at the new database. This method
		' therefore resolves the previous profile's connection and builds a separate
		' LicCheckManager bound to it, so the sign-off entry lands in the database the user signed
		' in to. A failure resolving the old profile is rethrown as a plain Exception with a fixed
		' message.
		Dim lastInfo As New ConnectionInfo()
		Try
			lastInfo.ProfileName = lastProfileName
		Catch ex As Exception
			Throw New Exception("It wasn't possible to retrieve the last db settings used before the change.")
		End Try
		' Only SetConnection is called on this manager, not InitManager; if it reports no
		' ActivatedModule, the entry is logged as an Error with module code 0.
		Dim lastLicCheckManager As New LicCheckManager()
		lastLicCheckManager.SetConnection(lastInfo.ProviderName, lastInfo.ConnectionString)
		RegisterSignOff(appLogin, lastProfileName, lastLicCheckManager)
	End Sub

	''' <summary>
	''' Shared body of both sign-off paths. It mirrors RegisterSignIn step by step but takes the
	''' profile and manager as arguments, so an earlier database can be targeted.
	''' </summary>
	Private Sub RegisterSignOff(ByVal appLogin As String, ByVal profileName As String, ByVal licCheckMngr As LicCheckManager)
		If licCheckMngr Is Nothing Then Throw New ArgumentNullException("LicCheckManager has not been initialized.")

		Dim type As EntryType = EntryType.InfoNoCheck
		Dim description As String = ""

		Dim serverName As String = ""
		Dim dbName As String = ""
		Dim userName As String = ""
		Try
			Dim connInfo As New ConnectionInfo() With {.ProfileName = profileName}
			serverName = connInfo.CesProfile.DBServerName
			dbName = connInfo.CesProfile.DBName
			userName = connInfo.CesProfile.DBUser

		Catch ex As Exception
			type = EntryType.Error
			description = "It wasn't possible to retrieve the DB settings for the Application."
		End Try

		Dim moduleCode As Integer = 0
		If licCheckMngr Is Nothing OrElse licCheckMngr.ActivatedModule Is Nothing Then
			type = EntryType.Error
			description = "The activated module for the Device is missing."
		Else
			Try
				moduleCode = licCheckMngr.ActivatedModule.CodeOnly
			Catch ex As Exception
				type = EntryType.Error
				description = "It wasn't possible to convert the Activated Module Code to Integer."
			End Try
		End If

		' Writes the entry immediately, with False as the second argument where sign-in passes
		' True.
		licCheckMngr.CreateLCProofEntry(type, False, userName, dbName, serverName, appLogin, moduleCode, description)
	End Sub

	Public Function ReadLicense() As Integer Implements IApplication.ReadLicense

		' Both licence caches are dropped first, so the module list and check manager are rebuilt
		' from the licence read below rather than from the previous one.
		_activableModules = Nothing
		_licCheckManager = Nothing

		' The registry directory is used only if it actually contains the licence file. Otherwise,
		' as when the registry yields a blank value, the fixed subfolder under common application
		' data is used.
		Dim licenseDir As String = RegistryAccessHelper.GetLicenseDirectoryFromRegistry()
		If String.IsNullOrWhiteSpace(licenseDir) Then
			licenseDir = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Ixtelix", "Obolus", "Data")
		Else
			If File.Exists(System.IO.Path.Combine(licenseDir, "OBOLIC.lic")) = False Then
				licenseDir = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Ixtelix", "Obolus", "Data")
			End If
		End If

		' The reader gets only the assembly's major and minor numbers; for example version 3.2.x.y
		' becomes the text "3.2". It is parsed with the invariant culture, so the decimal point is
		' read correctly even on de-CH or fr-CH threads.
		Dim major As Integer = Assembly.GetExecutingAssembly().GetName().Version.Major
		Dim minor As Integer = Assembly.GetExecutingAssembly().GetName().Version.Minor
		Dim version As Single = [Single].Parse(String.Format("{0}.{1}", major, minor), CultureInfo.InvariantCulture)

		' The reader is given the licence file path, "1000" and the version; its ExecutionMode
		' result is returned to the caller as an Integer.
		Dim retExecutionMode As ExecutionMode = LicReaderManager.ReadLicense(System.IO.Path.Combine(licenseDir, "OBOLIC.lic"), "1000", version)
		' DEMO should be created when is missing.
		If retExecutionMode = ExecutionMode.InvalidLicense AndAlso Not CesHelper.CreateDemoProfileWhenMissing(Products.Obolus) Then
			' An invalid licence becomes Demo only when CreateDemoProfileWhenMissing returns
			' False; when it returns True, InvalidLicense is returned unchanged.
			retExecutionMode = ExecutionMode.Demo
		End If
		Return CInt(retExecutionMode)
	End Function

	Public Function GetValidModuleQuantity(ByVal code As Integer) As Integer Implements IApplication.GetValidModuleQuantity
		' If the reader's ValidModules is Nothing, the call throws rather than reporting 0.
		If LicReaderManager.ValidModules Is Nothing Then Throw New ArgumentNullException("The list Of licensed modules has Not been loaded.")

		' The first module with the code decides. NumberUsed means its UserQuantity is returned;
		' otherwise a present module counts as 1, and no match gives 0. Example: code 2007 listed
		' with NumberUsed False gives 1, even if its UserQuantity is 10.
		For Each validModule As LicensedModule In LicReaderManager.ValidModules
			If validModule.Code = code Then
				If validModule.NumberUsed Then
					Return validModule.UserQuantity
				Else
					Return 1
				End If
			End If
		Next
		Return 0
	End Function

	Public Function GetActivatedModuleCode() As String Implements IApplication.GetActivatedModuleCode
		' Returns "" when no check manager could be built or nothing is activated. Otherwise it
		' returns the first activated module's code as text, so with several activated modules
		' only the first counts.
		If LicCheckManager Is Nothing OrElse LicCheckManager.ActivatedModules.Count = 0 Then Return ""

		Return LicCheckManager.ActivatedModules(0).CodeOnly.ToString()
	End Function

	''' <summary>
	''' Private but implementing IApplication.CreateNewDesign, so it is callable only through the
	''' interface. Returns the new design's Id, or -2 when a design with that name already exists.
	''' </summary>
	Private Overloads Function CreateNewDesign(ByVal name As String, ByVal designType As Integer, ByVal allocationsCount As Integer, ByVal source As String, ByVal eaGroupDef As Boolean) As Integer Implements IApplication.CreateNewDesign
		If String.IsNullOrWhiteSpace(name) Then Throw New ArgumentNullException("name")
		' A blank source is stored as "0" rather than left empty.
		If String.IsNullOrWhiteSpace(source) Then source = "0"

		' Requery first, so the duplicate-name check works on the database's current designs
		' rather than an earlier load.
		Designs.Requery()
		Dim dgn As Design = Designs.FindByName(name)
		If dgn IsNot Nothing Then Return -2

		dgn = New Design() With {.Type = designType, .Name = name, .Source = source, .CreateEAGroupDef = eaGroupDef}
		' The design is added with its allocations count and saved at once, and the Id returned
		' below is read after that save.
		Designs.AddWithContrCount(dgn, allocationsCount)
		Designs.Save()
		Return dgn.Id
	End Function

	Public Function CloseAnySQLApplication() As Boolean Implements IApplication.CloseAnySQLApplication
		' Both helpers act on the connection profile named by the current ProfileName.
		Return AnyHelper.CloseSQLAny(ProfileName)
	End Function

	Public Function DisconnectAllConnections(Optional CheckRemainingOpenConn As Boolean = False) As Boolean Implements IApplication.DisconnectAllConnections
		Return AnyHelper.DisconnectAllSQLConn(ProfileName, CheckRemainingOpenConn)
	End Function

	Public Function Login(Optional ByVal userName As String = "", Optional ByVal password As String = "", Optional ByVal profileName As String = "") As Integer Implements IApplication.Login
		' Security reports success as 0, and only then is ProfileName copied from Security;
		' through the setter this reconnects the dataset and resets the licence and account
		' caches. Any other code is returned unchanged and the profile is left as it was.
		Dim retValue As Integer = Me.Security.Login(userName, password, profileName)
		If retValue = 0 Then
			Me.ProfileName = Me.Security.ProfileName
		End If
		Return retValue
	End Function

	Public Sub Logout() Implements IApplication.Logout
		Me.Security.Logout()
	End Sub

	Public Function DistributePerformanceData(ByVal babId As Integer) As Boolean Implements IApplication.DistributePerformanceData
		' Requery(True) reloads the Babs before the lookup, so the distribution runs on current
		' data; an unknown id returns False without error.
		Babs.Requery(True)
		Dim foundBab As Bab = Me.Babs.FindById(babId)
		If foundBab IsNot Nothing Then
			Return foundBab.DistributePerformanceData
		End If
		Return False
	End Function

	Public Function GetFibuType() As FibuTypes
		' Read with a raw scalar query on the shared dataset rather than through the Settings
		' collection. If the query returns Nothing, CInt turns it into 0, the FibuTypes value 0.
		Return CInt(OboDataSet.GetInstance.ExecuteScalar("SELECT dver_num FROM def_ver WHERE dver_key = 'fibu_typ'"))
	End Function

	Public Function GetMirusOptionPeriodEqualBookDate() As Boolean
		' A missing row or NULL means False; the option is on only when the numeric value is
		' exactly 1.
		Dim val As Object = OboDataSet.GetInstance.ExecuteScalar("SELECT dver_num FROM def_ver WHERE dver_key = 'mirus_perioden'")
		If val Is Nothing OrElse DBNull.Value.Equals(val) Then Return False

		If CInt(val) = 1 Then Return True
		Return False
	End Function

	Public Function GetGroupEA() As Boolean
		' Unlike the two queries above, this reads dver_bez rather than dver_num and converts it
		' with CInt, so the stored value must be numeric text. "1" gives True, other numbers give
		' False, and non-numeric text throws InvalidCastException.
		Dim val As Object = OboDataSet.GetInstance.ExecuteScalar("SELECT dver_bez FROM def_ver WHERE dver_key = 'gruppe_ea'")
		If val Is Nothing OrElse DBNull.Value.Equals(val) Then Return False

		If CInt(val) = 1 Then Return True
		Return False
	End Function

	Public Function GetCountOfMonths(ByVal startDate As DateTime, ByVal endDate As DateTime) As Integer Implements IApplication.GetCountOfMonths
		' The end date is moved to the first day of the following month, so the end month counts
		' in full, and DateDiff's month-boundary counting includes the start month whatever its
		' day. Example: start on the 15th of month 1 and end on the 10th of month 3; the end
		' becomes the 1st of month 4 and the result is 3.
		Return CInt(DateDiff(DateInterval.Month, startDate, GetDateAfterLastMonth(endDate)))
	End Function

	Public Function GetCountOfQuarters(ByVal startDate As DateTime, ByVal endDate As DateTime) As Integer Implements IApplication.GetCountOfQuarters
		' Months are counted as in GetCountOfMonths and rounded up to whole quarters: 6 months
		' gives 2, while 7 months gives rest 1 and (7 - 1) / 3 + 1 = 3.
		Dim monthCount As Integer = CInt(DateDiff(DateInterval.Month, startDate, GetDateAfterLastMonth(endDate)))
		Dim rest As Integer = monthCount Mod 3
		If rest = 0 Then
			Return CInt(monthCount / 3)
		Else
			Return CInt(((monthCount - rest) / 3) + 1)
		End If
	End Function

	Public Function GetCountOfSemesters(ByVal startDate As DateTime, ByVal endDate As DateTime) As Integer Implements IApplication.GetCountOfSemesters
		' Built on the quarter count and rounded up the same way: 3 quarters gives rest 1 and (3 -
		' 1) / 2 + 1 = 2 semesters, and 4 quarters gives 2.
		Dim quarterCount As Integer = GetCountOfQuarters(startDate, endDate)
		Dim rest As Integer = quarterCount Mod 2
		If rest = 0 Then
			Return CInt(quarterCount / 2)
		Else
			Return CInt(((quarterCount - rest) / 2) + 1)
		End If
	End Function

	Friend Sub DeleteOldMirusSettings()
		Try
			' Only rows with a positive set_man or set_ges and a name beginning with mirus are
			' removed; rows where both columns are 0 or below stay.
			Dim query As String = "DELETE FROM Settings WHERE (set_man > 0 OR set_ges > 0) AND (set_name LIKE 'mirus%')"

			OboDataSet.GetInstance.ExecuteNonQuery(query)
			' Requery(True) reloads the cached Settings collection so it no longer shows the
			' deleted rows.
			Settings.Requery(True)
		Catch ex As Exception
			' Any failure is rethrown with the method name in the message and the original
			' exception kept as the inner exception.
			Throw New InvalidOperationException("DeleteOldMirusSettings - Error: " & ex.Message, ex)
		End Try
	End Sub

	Public Sub CreateZip(ByVal sourceFiles() As String, ByVal zipFile As String, ByVal sourceRootFolder As String) Implements IApplication.CreateZip
		' RootSourceDir is shared state on ZipHelper and must be set before ZipFiles runs; it
		' keeps that value for any later zip call until set again.
		ZipHelper.RootSourceDir = sourceRootFolder
		ZipHelper.ZipFiles(zipFile, sourceFiles, System.IO.Packaging.CompressionOption.Normal)
	End Sub

	Public Function ExtractZip(ByVal zipFile As String, ByVal destinationDir As String) As Integer Implements IApplication.ExtractZip
		' An existing destination is deleted recursively first, so the result holds only the
		' archive's contents and anything previously there is lost. The helper's return value is
		' passed through.
		If Directory.Exists(destinationDir) Then Directory.Delete(destinationDir, True)
		Return Utilities.ZipHelper.Unzip(zipFile, destinationDir)
	End Function

	Private Sub ResetFilteredAccounts()
		' Resetting the type to None means the next AccountsFilteredByTypes call with any real
		' type rebuilds. The old collection is disposed before the reference is dropped.
		_filteredByTypes = AccountTypes.None
		If _accountsFilteredByTypes Is Nothing = False Then
			_accountsFilteredByTypes.Dispose()
			_accountsFilteredByTypes = Nothing
		End If
	End Sub

	Private Shared Function GetDateAfterLastMonth(ByVal dte As DateTime) As DateTime
		' Example: the 31st of month 1 plus one month is clamped by DateAdd to the last day of
		' month 2, and DateSerial then gives the 1st of month 2. From month 12 it rolls into month
		' 1 of the next year.
		Dim tmpDte As DateTime = DateAdd(DateInterval.Month, 1, dte)

		Return DateSerial(Year(tmpDte), Month(tmpDte), 1)
	End Function

#Region "ICommonManager"
	Public ReadOnly Property RegistryKey As String Implements Common.UI.ICommonManager.RegistryKey
		Get
			' Returned without a hive prefix, so the caller chooses the hive; IsSageStart instead
			' reads HKEY_LOCAL_MACHINE directly.
			Return "Software\IXTELIX\OBOLUS\Projekt"
		End Get
	End Property

	Public ReadOnly Property ClientsSrc As IEnumerable(Of Common.UI.IClient) Implements Common.UI.ICommonManager.ClientsSrc
		Get
			' Returns the cached Clients collection itself, typed for the UI, so UI edits act on
			' that same instance.
			Return Me.Clients
		End Get
	End Property

	Public ReadOnly Property BusinessYearsSrc As IEnumerable(Of Common.UI.IBusinessYear) Implements Common.UI.ICommonManager.BusinessYearsSrc
		Get
			' Nothing whenever no client is selected; AddNewBusinessYear and SaveBusinessYears
			' below likewise return Nothing or False in that case.
			Return If(SelectedClient Is Nothing, Nothing, SelectedClient.BusinessYears)
		End Get
	End Property

	Public ReadOnly Property CurrentClient() As Common.UI.IClient Implements Common.UI.ICommonManager.CurrentClient
		Get
			Return SelectedClient
		End Get
	End Property

	Public ReadOnly Property CurrentBusinessYear() As Common.UI.IBusinessYear Implements Common.UI.ICommonManager.CurrentBusinessYear
		Get
			Return SelectedBusinessYear
		End Get
	End Property

	Public Sub SetClient(ByVal nbr As Integer) Implements Common.UI.ICommonManager.SetClient
		' Only stores the number on the dataset; the cascade in OnPropertyChanged runs when a
		' ClientNumber notification is raised.
		ClientNumber = nbr
	End Sub

	Public Sub SetBusinessYear(ByVal nbr As Integer) Implements Common.UI.ICommonManager.SetBusinessYear
		BusinessYearNr = nbr
	End Sub

	Public Function AddNewClient() As Common.UI.IClient Implements Common.UI.ICommonManager.AddNewClient
		Return Clients.AddNew()
	End Function

	Public Function AddNewBusinessYear() As Common.UI.IBusinessYear Implements Common.UI.ICommonManager.AddNewBusinessYear
		Return If(SelectedClient Is Nothing, Nothing, SelectedClient.BusinessYears.AddNew())
	End Function

	Public Function SaveClients() As Boolean Implements Common.UI.ICommonManager.SaveClients
		Return Clients.Save()
	End Function

	Public Function SaveBusinessYears() As Boolean Implements Common.UI.ICommonManager.SaveBusinessYears
		Return If(SelectedClient Is Nothing, False, SelectedClient.BusinessYears.Save())
	End Function

	Public Sub RefreshClients() Implements Common.UI.ICommonManager.RefreshClients
		' Refresh comes first, with a full Requery only when the collection is still empty
		' afterwards; ClientsSrc listeners are notified either way.
		Clients.Refresh()
		If Clients.Count = 0 Then
			Clients.Requery()
		End If
		OnPropertyChanged(NameOf(ClientsSrc))
	End Sub

	Public Sub RefreshBusinessYears() Implements Common.UI.ICommonManager.RefreshBusinessYears
		' Without a selected client there is nothing to reload and no notification is raised.
		If SelectedClient Is Nothing Then Return

		SelectedClient.BusinessYears.Requery()
		OnPropertyChanged(NameOf(BusinessYearsSrc))
	End Sub

	Public Function DeleteRefData(ByVal partialColName As String, ByVal colValue As Object) As Boolean Implements Common.UI.ICommonManager.DeleteRefData
		Return OboDataSet.GetInstance.DeleteRefData(partialColName, colValue)
	End Function

	Public Function CreateBookingGroupTable() As Boolean Implements Common.UI.ICommonManager.CreateBookingGroupTable
		'bookinggroup Table is in DB
		Return True
	End Function

	''' <summary>
	''' Reports success without creating anything, as CreateBookingGroupTable does.
	''' </summary>
	Public Function CreateNewBussinesYearTable() As Boolean Implements Common.UI.ICommonManager.CreateNewBussinesYearTable
		Return True
	End Function

	Protected Overrides Sub OnPropertyChanged(propertyName As String)
		' Derived notifications cascade through recursive calls that each end in
		' MyBase.OnPropertyChanged, so inner names are raised first. Example for ClientNumber:
		' base notifications go out for ClientsSrc, then CurrentClient, BusinessYearsSrc,
		' SelectedClient, and finally ClientNumber.
		Select Case propertyName
			Case NameOf(ProfileName)
				' A profile change repoints the shared dataset at the new profile's provider and
				' connection string. It also drops the check manager so it rebuilds against that
				' database, passes the profile to Security and clears the filtered accounts.
				Dim cInfo = New ConnectionInfo() With {.ProfileName = Me.ProfileName}
				OboDataSet.GetInstance.SetConnection(cInfo.ProviderName, cInfo.ConnectionString)
				_licCheckManager = Nothing
				_security.ProfileName = Me.ProfileName
				ResetFilteredAccounts()

			Case NameOf(ClientNumber)
				' The filtered-account cache is cleared on every client or business-year change as
				' well, so the next AccountsFilteredByTypes call builds a new collection.
				ResetFilteredAccounts()
				OnPropertyChanged(NameOf(ClientsSrc))
				OnPropertyChanged(NameOf(SelectedClient))

			Case NameOf(BusinessYearNr)
				ResetFilteredAccounts()
				OnPropertyChanged(NameOf(SelectedBusinessYear))

			Case NameOf(SelectedClient)
				OnPropertyChanged(NameOf(CurrentClient))
				OnPropertyChanged(NameOf(BusinessYearsSrc))

			Case NameOf(SelectedBusinessYear)
				OnPropertyChanged(NameOf(CurrentBusinessYear))

		End Select
		MyBase.OnPropertyChanged(propertyName)
	End Sub
#End Region

#Region "IDisposable"
	Private disposedValue As Boolean

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' Cleanup runs only once; later calls return at once.
		If disposedValue Then Exit Sub

		' Managed cleanup happens only when disposing is True: Security is disposed and released,
		' then ResetCollections(True) empties the keyed store, so the collection properties would
		' build new instances. disposedValue is set even when disposing is False.
		If disposing Then
			' Bereinigten Zustand entfernen (verwaltete Objekte).
			If _security IsNot Nothing Then
				_security.Dispose()
				_security = Nothing
			End If

			ResetCollections(True)
		End If

		disposedValue = True
	End Sub

	Private Sub IApplication_Dispose() Implements IApplication.Dispose
		' Forwards the interface's Dispose to the object's own Dispose.
		Me.Dispose()
	End Sub
#End Region

End Class
