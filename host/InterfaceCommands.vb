Imports Ixtelix.Obolus.Api
Imports Ixtelix.Obolus.Interface

''' <summary>
''' The Fibu interface, COM class ObolusInterface (ProgId Obolus.ObolusFibuInterface), on the
''' Fibu stand-in (settings mirus_url/mirus_username/mirus_password, def_ver 'fibu_typ' 7). Where WPF
''' is missing (Mono), Initialize cannot run; the commands then call the FibuHandlerUI that
''' Initialize builds, and a call that needs WPF reports so.
''' </summary>
Module InterfaceCommands

    ''' <summary>fibuinit: New, App, Initialize as the front end did; prints the readiness, InfoText and the year's connections.</summary>
    Function Init(args As String()) As Integer
        Return Run(Sub(app, com, handler)
                       Console.WriteLine("InfoText: " & If(com Is Nothing, "", com.InfoText))
                   End Sub)
    End Function

    ''' <summary>fibusetup base|client: the Fibu's dialog for address and login (SetupBaseConnection) or for client and year (SetupConnection).</summary>
    Function Setup(args As String()) As Integer
        Dim base = args.Length > 0 AndAlso args(0).Equals("base", StringComparison.OrdinalIgnoreCase)
        Return Run(Sub(app, com, handler)
                       If base Then
                           If com IsNot Nothing Then com.SetupBaseConnection() Else handler.SetupBaseConnection()
                       Else
                           If com IsNot Nothing Then com.SetupConnection() Else handler.SetupManGjahr()
                       End If
                       app.Settings.Requery()
                       Console.WriteLine($"mirus_url: {app.Settings.GetValue("mirus_url", 0, 0)}  mirus_username: {app.Settings.GetValue("mirus_username", 0, 0)}")
                       If handler IsNot Nothing Then Console.WriteLine("FibuIsReady: " & handler.FibuIsReady())
                   End Sub)
    End Function

    ''' <summary>fibuconnections: the WPF window of the year's Fibu connections (OpenConnectionManager).</summary>
    Function Connections(args As String()) As Integer
        Return Run(Sub(app, com, handler)
                       If com IsNot Nothing Then com.OpenConnectionManager() Else handler.OpenConnectionManger()
                   End Sub)
    End Function

    ''' <summary>fibuaccounts: imports cost centres and accounts (ImportAccounts); prints the accounts.</summary>
    Function Accounts(args As String()) As Integer
        Return Run(Sub(app, com, handler)
                       If com IsNot Nothing Then com.ImportAccounts() Else handler.OpenImportPoolAccDialog()
                       app.Accounts.Requery()
                       For Each account As Account In app.Accounts
                           Console.WriteLine($"{account.Id}  {account.Name}  {account.Type}/{account.SubType}  expense {account.Expense} revenue {account.Revenue}")
                       Next
                   End Sub)
    End Function

    ''' <summary>fibubookings all|changes|dialog: imports all bookings or the changes since the last import (ImportBuchungen), or through the WPF dialog ImportBookingsWindow.</summary>
    Function Bookings(args As String()) As Integer
        Dim mode = If(args.Length > 0, args(0).ToLowerInvariant(), "all")
        Return Run(Sub(app, com, handler)
                       If mode = "dialog" Then
                           If handler Is Nothing Then handler = New FibuHandlerUI(app, app.GetFibuType())
                           Console.WriteLine("OpenImportBuchungenDialog: " & handler.OpenImportBuchungenDialog())
                       ElseIf com IsNot Nothing Then
                           Console.WriteLine("ImportBuchungen: " & com.ImportBuchungen(mode = "all"))
                           Console.WriteLine("InfoText: " & com.InfoText)
                       Else
                           Dim result = If(mode = "all", handler.ImportBuchungen(), handler.ImportBuchungen(app.SelectedBusinessYear.LastDateImportBookings, Date.Today))
                           Console.WriteLine("ImportBuchungen: " & If(result Is Nothing, "Nothing", String.Join(" ", result)))
                       End If
                       app.Bookings.Requery()
                       Console.WriteLine($"bookings: {app.Bookings.Count}  last import: {app.SelectedBusinessYear.LastDateImportBookings}")
                   End Sub)
    End Function

    ''' <summary>fibuchart: the WPF dialog that imports the chart of accounts as a design (ImportKontenplan); prints the design Id.</summary>
    Function Chart(args As String()) As Integer
        Return Run(Sub(app, com, handler)
                       Console.WriteLine("ImportKontenplan: " & If(com IsNot Nothing, com.ImportKontenplan(), handler.OpenKontoplanDialog()))
                   End Sub)
    End Function

    ''' <summary>fibubudget DESIGNID: sends the design's budget to the Fibu (ExportBudget).</summary>
    Function Budget(args As String()) As Integer
        Dim designId = CInt(args(0))
        Return Run(Sub(app, com, handler)
                       If com IsNot Nothing Then com.ExportBudget(designId) Else handler.ExportBudget(app.Designs.ItemById(designId).BudgetData)
                       Console.WriteLine("ExportBudget: done")
                   End Sub)
    End Function

    ''' <summary>
    ''' Hands the logged-in Application to a new ObolusInterface and initialises it; without WPF the
    ''' job gets the FibuHandlerUI instead. A job that needs WPF reports the missing assembly.
    ''' </summary>
    Private Function Run(job As Action(Of Application, IObolusInterface, FibuHandlerUI)) As Integer
        Dim app = ApiSession.Open()
        Dim com As IObolusInterface = New ObolusInterface()
        Dim handler As FibuHandlerUI = Nothing
        com.App = app
        Try
            Console.WriteLine("Initialize: " & com.Initialize())
        Catch ex As IO.FileNotFoundException When IsWpf(ex)
            Console.WriteLine($"Initialize: needs WPF ({ex.FileName}); FibuHandlerUI instead")
            com = Nothing
            handler = New FibuHandlerUI(app, app.GetFibuType())
            Console.WriteLine("FibuIsReady: " & handler.FibuIsReady())
        End Try
        Try
            job(app, com, handler)
        Catch ex As IO.FileNotFoundException When IsWpf(ex)
            Console.WriteLine($"needs WPF: {ex.FileName}")
            Return 2
        End Try
        For Each connection As FibuConnection In app.SelectedBusinessYear.FibuConnections
            Console.WriteLine($"connection {connection.Id}: {connection.ConnectionInfo}  {connection.WebserviceUrl}  client {connection.ExternalClientNumber}  {connection.DateFrom:d} - {connection.DateTo:d}")
        Next
        Return 0
    End Function

    Private Function IsWpf(ex As IO.FileNotFoundException) As Boolean
        Return ex.FileName IsNot Nothing AndAlso ex.FileName.StartsWith("Presentation", StringComparison.OrdinalIgnoreCase)
    End Function

End Module
