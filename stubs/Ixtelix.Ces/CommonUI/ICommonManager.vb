' Stand-in for the maker's common client/business-year UI library: the manager, client and business-year contracts.
Imports System.Collections.Generic

Namespace Ixtelix.Common.UI

    Public Interface IClient
        ReadOnly Property ClientId As Integer
        Property ClientName As String
        Property ClientTxt As String
        Sub Cancel()
        Sub Save()
        Function Delete() As Boolean
    End Interface

    Public Interface IBusinessYear
        ReadOnly Property YearId As Integer
        Property YearBeginning As Date
        Property YearEnding As Date
        Sub Cancel()
        Sub Save()
        Function Delete() As Boolean
    End Interface

    ''' <summary>
    ''' What the client and business-year windows ask of the application.
    ''' </summary>
    Public Interface ICommonManager
        ReadOnly Property RegistryKey As String
        ReadOnly Property ClientsSrc As IEnumerable(Of IClient)
        ReadOnly Property BusinessYearsSrc As IEnumerable(Of IBusinessYear)
        ReadOnly Property CurrentClient As IClient
        ReadOnly Property CurrentBusinessYear As IBusinessYear
        Sub SetClient(ByVal nbr As Integer)
        Sub SetBusinessYear(ByVal nbr As Integer)
        Function AddNewClient() As IClient
        Function AddNewBusinessYear() As IBusinessYear
        Function SaveClients() As Boolean
        Function SaveBusinessYears() As Boolean
        Sub RefreshClients()
        Sub RefreshBusinessYears()
        Function DeleteRefData(ByVal partialColName As String, ByVal colValue As Object) As Boolean
        Function CreateBookingGroupTable() As Boolean
        Function CreateNewBussinesYearTable() As Boolean
    End Interface

End Namespace
