' Stand-in of the Fibu system's interface: the query contract and its factory.
Namespace Ixtelix.ThirdParty.FibuInterface

    Public Interface IQuery
        ''' <summary>Shows the Fibu's dialog for the web-service address and the login.</summary>
        Sub SetupBaseConnection()
        ''' <summary>Shows the Fibu's dialog for client and fiscal year; True once both are chosen.</summary>
        Function SetupManGjahr() As Boolean
        ''' <summary>Takes a stored connection: only address and login (baseOnly), or also client and year.</summary>
        Sub ReadConnectionSettings(connection As NConnection, baseOnly As Boolean)
        Function GetConnectionSettings() As NConnection
        Function IsReadyToQuery() As Boolean

        Function GetKontoList(nurErfolgskonten As Boolean) As NResponse(Of IEnumerable(Of NAccount))
        Function GetKostenstelleList() As NResponse(Of IEnumerable(Of NAccount))
        Function GetBuchungList(nurErfolgskonten As Boolean) As NResponse(Of IEnumerable(Of NBooking))
        Function GetBuchungList(nurErfolgskonten As Boolean, mutiertVon As Date, mutiertBis As Date) As NResponse(Of IEnumerable(Of NBooking))
        Function GetDelBuchungList(geloeschtVon As Date, geloeschtBis As Date) As NResponse(Of IEnumerable(Of NDeletedBooking))
        Function GetPeriodeList() As NResponse(Of IEnumerable(Of NPeriod))
        Function GetNrKreisList() As NResponse(Of IEnumerable(Of NNrRange))
        Function GetKontenplanTree() As NResponse(Of IEnumerable(Of NChartNode))
        Function ImportBudget(budgets As List(Of NBudget)) As NResponse
    End Interface

    Public NotInheritable Class QueryFactory
        Private Sub New()
        End Sub

        Public Shared Function CreateQueryInstance(fibuType As FibuEnum) As IQuery
            Select Case fibuType
                Case FibuEnum.FibuMirus
                    Return New FibuQuery()
                Case Else
                    Throw New NotImplementedException("Fibu-Typ " & CInt(fibuType).ToString() & " wird nicht unterstützt.")
            End Select
        End Function
    End Class

End Namespace
