Imports Ixtelix.Obolus.Interface.Topal

''' <summary>
''' Imports from the Topal server (its stand-in serves the data file the address names).
''' </summary>
Module TopalCommands

    ''' <summary>
    ''' topal accounts|bookings|chart address user password client fiscalYear [designName designType allocations]:
    ''' ImportAccountsAndCostcenter, ImportBookings, ImportChartAccounts, each on the host's window.
    ''' </summary>
    Function Topal(args As String()) As Integer
        Dim app = ApiSession.Open()
        Using import As New TopalImport(), hostWindow As New System.Windows.Forms.Form()
            import.Application = app
            import.IP = args(1)
            import.UserName = args(2)
            import.Password = args(3)
            import.FromClient = CInt(args(4))
            import.FromBusinessYear = CInt(args(5))
            Dim handle = hostWindow.Handle.ToInt32()
            Select Case args(0)
                Case "accounts"
                    Console.WriteLine("imported: " & import.ImportAccountsAndCostcenter(True, handle))
                Case "bookings"
                    Console.WriteLine("result: " & import.ImportBookings(handle))
                Case "chart"
                    import.DesignName = args(6)
                    import.DesignType = [Enum].Parse(GetType(Ixtelix.Obolus.Api.DesignType), args(7), True)
                    Console.WriteLine("design id: " & import.ImportChartAccounts(handle, If(args.Length > 8, CInt(args(8)), 0)))
            End Select
        End Using
        app.Logout()
        Return 0
    End Function

End Module
