' Declares the COM-visible root object of the API: session settings for user, branch, client and
' business year, one accessor per entity collection, runtime values such as connection string and
' profile, and operations for login, licence queries, period counting, design creation, zip
' handling and shutdown. Each entity collection appears twice, once as a parameterless property
' and once as an Nld variant that takes a Boolean noLoadData flag. Most entity interfaces point
' back here through an Application property, so this object is the shared hub they all reach.
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' The fixed Guid is the COM interface identity, and COM clients bound to it depend on it staying
''' the same.
''' </summary>
<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("55719C66-43AA-4521-8AE8-DA940612C6FC")>
<Description("Lädt die Daten aus der Danbank und ermöglicht den Zugriff auf die Entitätsklassen.")>
Public Interface IApplication

    ''' <summary>
    ''' These four plain settable values hold the session's user and its numeric branch, client and
    ''' business-year selection.
    ''' </summary>
    Property CurrentUser As String
    Property BranchNumber As Integer
    Property ClientNumber As Integer
    Property BusinessYearNr As Integer


    ' entities
    ReadOnly Property AccountRanges As IAccountRanges
    ''' <summary>
    ''' Because this member is Default, app(True) is shorthand for AccountRangesNld(True). VB
    ''' requires a default property to take a parameter, so the Nld form, not AccountRanges, can
    ''' hold this role.
    ''' </summary>
    Default ReadOnly Property AccountRangesNld(ByVal noLoadData As Boolean) As IAccountRanges
    ''' <summary>
    ''' Entity accessors return interface types such as IAccounts, while the entity members
    ''' themselves return concrete classes such as Accounts.
    ''' </summary>
    ReadOnly Property Accounts As IAccounts
    ReadOnly Property AccountsNld(ByVal noLoadData As Boolean) As IAccounts
    ReadOnly Property BabData As IBabData
    ReadOnly Property BabDataNld(ByVal noLoadData As Boolean) As IBabData
    ReadOnly Property Babs As IBabs
    ReadOnly Property BabsNld(ByVal noLoadData As Boolean) As IBabs
    ReadOnly Property Bookings As IBookings
    ReadOnly Property BookingsNld(ByVal noLoadData As Boolean) As IBookings
    ReadOnly Property BudgetData As IBudgetData
    ReadOnly Property BudgetDataNld(ByVal noLoadData As Boolean) As IBudgetData
    ReadOnly Property BudgetDataDetails As IBudgetDataDetails
    ReadOnly Property BudgetDataDetailsNld(ByVal noLoadData As Boolean) As IBudgetDataDetails
    ReadOnly Property BusinessYears As IBusinessYears
    ReadOnly Property BusinessYearsNld(ByVal noLoadData As Boolean) As IBusinessYears
    ReadOnly Property Clients As IClients
    ReadOnly Property ClientsNld(ByVal noLoadData As Boolean) As IClients
    ReadOnly Property CostCenterManagers As ICostCenterManagers
    ReadOnly Property CostCenterManagersNld(ByVal noLoadData As Boolean) As ICostCenterManagers
    ReadOnly Property DesignNodes As IDesignNodes
    ReadOnly Property DesignNodesNld(ByVal noLoadData As Boolean) As IDesignNodes
    ReadOnly Property Designs As IDesigns
    ReadOnly Property DesignsNld(ByVal noLoadData As Boolean) As IDesigns
    ReadOnly Property DesignViews As IDesignViews
    ReadOnly Property DesignViewsNld(ByVal noLoadData As Boolean) As IDesignViews
    ReadOnly Property FibuConnections As IFibuConnections
    ReadOnly Property FibuConnectionsNld(ByVal noLoadData As Boolean) As IFibuConnections
    ReadOnly Property Filters As IFilters
    ReadOnly Property FiltersNld(ByVal noLoadData As Boolean) As IFilters
    ReadOnly Property Methods As IMethods
    ReadOnly Property MethodsNld(ByVal noLoadData As Boolean) As IMethods
    ReadOnly Property MethodTimeWindows As IMethodTimeWindows
    ReadOnly Property MethodTimeWindowsNld(ByVal noLoadData As Boolean) As IMethodTimeWindows
    ReadOnly Property NumberRanges As INumberRanges
    ReadOnly Property NumberRangesNld(ByVal noLoadData As Boolean) As INumberRanges
    ReadOnly Property PFEntries As IPFEntries
    ReadOnly Property PFEntriesNld(ByVal noLoadData As Boolean) As IPFEntries
    ReadOnly Property PFTypes As IPFTypes
    ReadOnly Property PFTypesNld(ByVal noLoadData As Boolean) As IPFTypes
    ReadOnly Property Settings As ISettings
    ReadOnly Property SettingsNld(ByVal noLoadData As Boolean) As ISettings
    ReadOnly Property TotalDefinitions As ITotalDefinitions
    ReadOnly Property TotalDefinitionsNld(ByVal noLoadData As Boolean) As ITotalDefinitions
    ReadOnly Property TotalFormulas As ITotalFormulas
    ReadOnly Property TotalFormulasNld(ByVal noLoadData As Boolean) As ITotalFormulas


    ' runtime infs
    <Description("Gibt den aktuellen ConnectionString zur Datenbank zurück.")>
    ReadOnly Property ConnectionString As String

    <Description("Gibt das aktuelle Profil zurück oder setzt dieses.")>
    Property ProfileName As String

    <Description("Gibt die Zeit in Minuten bis zum ablauf des Logins zurück oder legt diese fest.")>
    Property LoginTimeout As Integer

    ''' <summary>
    ''' SelectedClient and SelectedBusinessYear return the concrete Client and BusinessYear classes,
    ''' named by their full namespace, rather than interfaces.
    ''' </summary>
    <Description("Gibt den aktuell ausgewählten Mandant zurück.")>
    ReadOnly Property SelectedClient As Ixtelix.Obolus.Api.Client

    <Description("Gibt das aktuell ausgewählte Geschäftsjahr zurück.")>
    ReadOnly Property SelectedBusinessYear As Ixtelix.Obolus.Api.BusinessYear

    ''' <summary>
    ''' GlobalBABFormats is a concrete type here, unlike the interface-typed entity accessors above.
    ''' </summary>
    ReadOnly Property GlobalBABFormats As GlobalBABFormats


    ReadOnly Property LicensedCustomerName As String


    '-------------------------------------------------------------------------------------------------------------
    Sub SetDisplayLanguage(ByVal langCode As String)
    ''' <summary>
    ''' RegisterSignIn and RegisterSignOff take the login name, and the third variant also passes
    ''' the profile name that was in use before the change.
    ''' </summary>
    Sub RegisterSignIn(ByVal appLogin As String)
    Sub RegisterSignOff(ByVal appLogin As String)
    Sub RegisterSignOffWithProfileNameChanged(ByVal appLogin As String, ByVal lastProfileName As String)


    Function GetActivatedModuleCode() As String
    Function ReadLicense() As Integer
    Function GetValidModuleQuantity(ByVal code As Integer) As Integer
    ''' <summary>
    ''' The three counters share one shape: two DateTime bounds go in and an Integer count comes
    ''' out, and only their names differ.
    ''' </summary>
    Function GetCountOfMonths(ByVal startDate As DateTime, ByVal endDate As DateTime) As Integer
    Function GetCountOfQuarters(ByVal startDate As DateTime, ByVal endDate As DateTime) As Integer
    Function GetCountOfSemesters(ByVal startDate As DateTime, ByVal endDate As DateTime) As Integer
    Function CreateNewDesign(ByVal name As String, ByVal designType As Integer, ByVal allocationsCount As Integer, ByVal source As String, ByVal eaGroupDef As Boolean) As Integer

    Function CloseAnySQLApplication() As Boolean
    ''' <summary>
    ''' CheckRemainingOpenConn defaults to False, so a call without arguments passes False.
    ''' </summary>
    Function DisconnectAllConnections(Optional ByVal CheckRemainingOpenConn As Boolean = False) As Boolean

    ''' <summary>
    ''' All three arguments are optional and default to empty strings, so Login() with no arguments
    ''' is valid. The result is an Integer code, not a Boolean.
    ''' </summary>
    Function Login(Optional ByVal userName As String = "", Optional ByVal password As String = "", Optional ByVal profileName As String = "") As Integer
    Sub Logout()



    Function DistributePerformanceData(ByVal babId As Integer) As Boolean
    ''' <summary>
    ''' CreateZip takes an array of source paths, the target zip path and a destination directory,
    ''' and ExtractZip returns an Integer.
    ''' </summary>
    Sub CreateZip(ByVal sourceFiles() As String, ByVal zipFile As String, ByVal destinationDir As String)
    Function ExtractZip(ByVal zipFile As String, ByVal destinationDir As String) As Integer

    ''' <summary>
    ''' Dispose is an ordinary member here. IApplication does not inherit IDisposable, so a Using
    ''' block on an IApplication variable will not compile, and callers must call Dispose
    ''' themselves.
    ''' </summary>
    Sub Dispose()
End Interface
