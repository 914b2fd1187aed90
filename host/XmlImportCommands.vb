Imports System.Windows.Forms
Imports Ixtelix.Obolus.XmlImport

''' <summary>
''' The XML import dialogs of XmlImportFormManager, opened on the host's window.
''' </summary>
Module XmlImportCommands

    ''' <summary>xmlbookings: the booking import dialog (-c client -y year); prints the events and TaskResult.</summary>
    Function Bookings(args As String()) As Integer
        Return RunImport(Function(manager, handle) manager.StartImportBookings(handle), "StartImportBookings")
    End Function

    ''' <summary>xmlaccounts: the cost type and cost centre import dialog (-c client -y year); prints the events and TaskResult.</summary>
    Function Accounts(args As String()) As Integer
        Return RunImport(Function(manager, handle) manager.StartImportAccounts(handle), "StartImportAccounts")
    End Function

    ''' <summary>Hands the logged-in Application to a new manager and starts the dialog on a hidden host window.</summary>
    Private Function RunImport(start As Func(Of XmlImportFormManager, Integer, Boolean), name As String) As Integer
        Dim app = ApiSession.Open()
        Using manager As New XmlImportFormManager(), hostWindow As New Form()
            manager.App = app
            AddHandler manager.ImportBookingClick, Sub(handle) Console.WriteLine("event ImportBookingClick")
            AddHandler manager.ImportAccountClick, Sub(handle) Console.WriteLine("event ImportAccountClick")
            AddHandler manager.FormClosed, Sub() Console.WriteLine("event FormClosed")
            Dim ok = start(manager, hostWindow.Handle.ToInt32())
            Console.WriteLine($"{name}: {ok}")
            Dim result = manager.TaskResult
            If result IsNot Nothing Then
                Console.WriteLine($"TaskResult: {result.Title} | {result.SuccessfullyText} | {result.NotImportedText} | successful={result.IsSuccessfully}")
            End If
        End Using
        app.Logout()
        Return 0
    End Function

End Module
