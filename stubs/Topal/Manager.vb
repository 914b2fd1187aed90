' Stand-in of the Topal server's API: the server session, served from a local XML data file on this machine (no network).
'
' Which data an address leads to: the address handed to Login (the caller's IP or server name
' setting) is read as a path on this machine. A file path names the data file itself; a folder
' path names the file TopalServer.xml in that folder. Any other address finds no server, and
' Login returns False. A relative path counts from the current directory.
'
' The data file (sample/TopalServer.xml shows it): root TopalServer holding User elements (Name,
' Password) and Client elements (ID); a Client holds FiscalYear elements (ID, Start, End, and
' the COA charts of that year), Account, CostCenter and Transaction elements (each Transaction
' with its Posting lines). The attributes are those named in DataRows.vb.
Imports System.IO
Imports System.Xml
Imports TopalTypes

Namespace TopalServerAPI

    ''' <summary>
    ''' One session: Login reads the data file and checks the user, SetGlobalClient and
    ''' SetGlobalFiscalYear choose what the Load methods read.
    ''' </summary>
    Public Class Manager
        Implements IDisposable

        Private Const DataFileName As String = "TopalServer.xml"

        Public Function Login(ByVal ip As String, ByVal userName As String, ByVal password As String, ByRef errorMessage As String) As Boolean
            Me.Logout()

            Dim dataFile As String = GetDataFile(ip)
            If dataFile Is Nothing Then
                errorMessage = String.Format("Der Topal Server ""{0}"" wurde nicht gefunden.", ip)
                Return False
            End If

            Dim data As New XmlDocument()
            data.Load(dataFile)

            Dim known As Boolean = False
            For Each user As XmlElement In data.DocumentElement.SelectNodes("User")
                If String.Equals(user.GetAttribute("Name"), userName, StringComparison.OrdinalIgnoreCase) AndAlso user.GetAttribute("Password") = If(password, "") Then
                    known = True
                End If
            Next
            If Not known Then
                errorMessage = "Benutzername oder Passwort ist falsch."
                Return False
            End If

            For Each element As XmlElement In data.DocumentElement.SelectNodes("Client")
                Me._clients.Add(New Client(element))
            Next
            Me._isLogined = True
            errorMessage = ""
            Return True
        End Function

        Public Sub Logout()
            Me._isLogined = False
            Me._clients.Clear()
            Me._client = Nothing
            Me._fiscalYear = Nothing
            Me.ClearLoaded()
        End Sub

        Public ReadOnly Property IsLogined() As Boolean
            Get
                Return Me._isLogined
            End Get
        End Property

        Public ReadOnly Property Clients() As DataRowList(Of Client)
            Get
                Return Me._clients
            End Get
        End Property

        ''' <summary>
        ''' The client chosen by SetGlobalClient, or Nothing.
        ''' </summary>
        Public ReadOnly Property Client() As Client
            Get
                Return Me._client
            End Get
        End Property

        ''' <summary>
        ''' Chooses the client; this clears the fiscal year and everything loaded.
        ''' </summary>
        Public Sub SetGlobalClient(ByVal client As Client)
            If Not Me._isLogined Then Throw New InvalidOperationException("Es ist kein Benutzer am Topal Server angemeldet.")
            If client Is Nothing Then Throw New ArgumentNullException("client", "Es wurde kein Mandant übergeben.")
            If Not Me._clients.Contains(client) Then Throw New ArgumentException("Der Mandant gehört nicht zu diesem Topal Server.", "client")

            Me._client = client
            Me._fiscalYear = Nothing
            Me.ClearLoaded()
        End Sub

        ''' <summary>
        ''' Chooses a fiscal year of the chosen client; this clears everything loaded.
        ''' </summary>
        Public Sub SetGlobalFiscalYear(ByVal fiscalYear As FiscalYear)
            If Me._client Is Nothing Then Throw New InvalidOperationException("Es wurde kein Mandant gewählt.")
            If fiscalYear Is Nothing Then Throw New ArgumentNullException("fiscalYear", "Es wurde kein Geschäftsjahr übergeben.")
            If Not Me._client.FiscalYears.Contains(fiscalYear) Then Throw New ArgumentException("Das Geschäftsjahr gehört nicht zum gewählten Mandanten.", "fiscalYear")

            Me._fiscalYear = fiscalYear
            Me.ClearLoaded()
        End Sub

        ''' <summary>
        ''' Reads the accounts of the chosen client.
        ''' </summary>
        Public Sub LoadAccounts()
            Me._accounts = Me.ReadAccounts()
        End Sub

        ''' <summary>
        ''' Reads the cost centres (with groups, projects and methods) of the chosen client.
        ''' </summary>
        Public Sub LoadCostCenters()
            Me._costCenters = New DataRowList(Of CostCenter)
            For Each element As XmlElement In Me.ClientSource().SelectNodes("CostCenter")
                Me._costCenters.Add(New CostCenter(element))
            Next
        End Sub

        ''' <summary>
        ''' Reads the transactions of the chosen client whose document date lies in the chosen
        ''' fiscal year, each with its postings.
        ''' </summary>
        Public Sub LoadTransactions()
            Dim year As FiscalYear = Me.RequireFiscalYear()
            Me._transactions = New DataRowList(Of Transaction)
            For Each element As XmlElement In Me.ClientSource().SelectNodes("Transaction")
                Dim item As New Transaction(element)
                If year.Contains(item.DocDate) Then Me._transactions.Add(item)
            Next
        End Sub

        ''' <summary>
        ''' Reads the charts of accounts of the chosen fiscal year; their account lines refer to
        ''' the client's accounts.
        ''' </summary>
        Public Sub LoadCOATree()
            Dim year As FiscalYear = Me.RequireFiscalYear()
            Dim accounts As DataRowList(Of Account) = Me.ReadAccounts()
            Me._coas = New DataRowList(Of COA)
            For Each element As XmlElement In year.Source.SelectNodes("COA")
                Me._coas.Add(New COA(element, accounts))
            Next
        End Sub

        Public ReadOnly Property Accounts() As DataRowList(Of Account)
            Get
                Return Me._accounts
            End Get
        End Property

        Public ReadOnly Property CostCenters() As DataRowList(Of CostCenter)
            Get
                Return Me._costCenters
            End Get
        End Property

        Public ReadOnly Property Transactions() As DataRowList(Of Transaction)
            Get
                Return Me._transactions
            End Get
        End Property

        Public ReadOnly Property COAs() As DataRowList(Of COA)
            Get
                Return Me._coas
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Logout()
        End Sub

        Private Shared Function GetDataFile(ByVal ip As String) As String
            If String.IsNullOrWhiteSpace(ip) Then Return Nothing
            If File.Exists(ip) Then Return Path.GetFullPath(ip)
            If Directory.Exists(ip) AndAlso File.Exists(Path.Combine(ip, DataFileName)) Then Return Path.GetFullPath(Path.Combine(ip, DataFileName))
            Return Nothing
        End Function

        Private Function ClientSource() As XmlElement
            If Me._client Is Nothing Then Throw New InvalidOperationException("Es wurde kein Mandant gewählt.")
            Return Me._client.Source
        End Function

        Private Function RequireFiscalYear() As FiscalYear
            If Me._fiscalYear Is Nothing Then Throw New InvalidOperationException("Es wurde kein Geschäftsjahr gewählt.")
            Return Me._fiscalYear
        End Function

        Private Function ReadAccounts() As DataRowList(Of Account)
            Dim result As New DataRowList(Of Account)
            For Each element As XmlElement In Me.ClientSource().SelectNodes("Account")
                result.Add(New Account(element))
            Next
            Return result
        End Function

        Private Sub ClearLoaded()
            Me._accounts = New DataRowList(Of Account)
            Me._costCenters = New DataRowList(Of CostCenter)
            Me._transactions = New DataRowList(Of Transaction)
            Me._coas = New DataRowList(Of COA)
        End Sub

        Private _isLogined As Boolean
        Private ReadOnly _clients As New DataRowList(Of Client)
        Private _client As Client
        Private _fiscalYear As FiscalYear
        Private _accounts As New DataRowList(Of Account)
        Private _costCenters As New DataRowList(Of CostCenter)
        Private _transactions As New DataRowList(Of Transaction)
        Private _coas As New DataRowList(Of COA)
    End Class

End Namespace
