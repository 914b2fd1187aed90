' Stand-in of the Fibu system's interface: the enums and N* data types that cross the interface.
Namespace Ixtelix.ThirdParty.FibuInterface

    ''' <summary>
    ''' Fibu systems the factory knows. The value is the one the Obolus setting def_ver 'fibu_typ' holds
    ''' for this web-service Fibu (Api FibuTypes.MirusRest).
    ''' </summary>
    Public Enum FibuEnum
        FibuMirus = 7
    End Enum

    Public Enum NResponseCode
        Success = 0
        ''' <summary>No connection: data folder not found, login refused, or no client/year chosen.</summary>
        NotConnected = 1
        ''' <summary>The data could not be read or was (partly) refused.</summary>
        [Error] = 2
    End Enum

    ''' <summary>Kind of an account or cost centre in the Fibu.</summary>
    Public Enum NAccountType
        Aktiv = 1
        Passiv = 2
        Aufwand = 3
        Ertrag = 4
        Vorkostenstelle = 11
        Hauptkostenstelle = 12
        Hilfskostenstelle = 13
        Kostentraeger = 14
    End Enum

    ''' <summary>Answer of a query: a code and the Fibu's message.</summary>
    Public Class NResponse
        Public Property Code As NResponseCode
        Public Property Message As String
    End Class

    ''' <summary>Answer of a query that returns data in Value (Nothing unless Code is Success).</summary>
    Public Class NResponse(Of T)
        Inherits NResponse
        Public Property Value As T
    End Class

    ''' <summary>
    ''' Connection to the Fibu: the web-service address (here a local data folder), the login, and the
    ''' chosen client and fiscal year (identified by its beginning).
    ''' </summary>
    Public Class NConnection
        Public Property Url As String
        Public Property Benutzer As String
        Public Property Passwort As String
        Public Property MandantNr As Integer
        Public Property MandantName As String
        Public Property GjBeginn As Date
        Public Property GjEnde As Date

        Friend Function Copy() As NConnection
            Return DirectCast(MemberwiseClone(), NConnection)
        End Function
    End Class

    ''' <summary>An account or a cost centre, with its balances of the chosen fiscal year.</summary>
    Public Class NAccount
        Public Property Oid As Guid
        ''' <summary>Account or cost-centre number.</summary>
        Public Property Id As String
        Public Property Name As String
        Public Property Beschreibung As String
        Public Property Typ As NAccountType
        Public Property IsActive As Boolean
        ''' <summary>Net expense booked in the fiscal year (debit minus credit on expense accounts).</summary>
        Public Property Aufwand As Double
        ''' <summary>Net revenue booked in the fiscal year (credit minus debit on revenue accounts).</summary>
        Public Property Ertrag As Double
    End Class

    Public Class NPeriod
        Public Property Oid As Guid
        Public Property Jahr As Integer
        Public Property Monat As Integer
    End Class

    ''' <summary>A number range of the Fibu's documents.</summary>
    Public Class NNrRange
        Public Property Id As Integer
        Public Property Name As String
        Public Property Von As Integer
        Public Property Bis As Integer
    End Class

    ''' <summary>One line of a booking document. Oid and Zeile identify it.</summary>
    Public Class NBooking
        Public Property Oid As Guid
        Public Property Zeile As Integer
        Public Property BelegNr As String
        Public Property BelegDatum As Date
        Public Property PeriodeOid As Guid
        Public Property KontoNr As String
        Public Property KostenstelleNr As String
        Public Property Betrag As Double
        ''' <summary>True for a debit (Soll) line, False for a credit (Haben) line.</summary>
        Public Property Soll As Boolean
        Public Property Text As String
        Public Property GeaendertAm As Date
    End Class

    ''' <summary>A booking line deleted in the Fibu.</summary>
    Public Class NDeletedBooking
        Public Property Oid As Guid
        Public Property Zeile As Integer
        Public Property GeloeschtAm As Date
    End Class

    ''' <summary>A node of the chart of accounts: a group with children, or an account (Id = account number).</summary>
    Public Class NChartNode
        Public Property Id As String
        Public Property Name As String
        Public Property ParentId As String
        Public Property IstGruppe As Boolean
        Public ReadOnly Property Kinder As New List(Of NChartNode)
    End Class

    ''' <summary>One budget value: account × period → amount.</summary>
    Public Class NBudget
        Public Property OidKonto As Guid
        Public Property OidPeriode As Guid
        Public Property Betrag As Double
        Public Property KontoNr As String
        ''' <summary>Month and year, e.g. "3.2024".</summary>
        Public Property Periode As String
    End Class

End Namespace
