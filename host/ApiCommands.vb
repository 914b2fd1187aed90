Imports Ixtelix.Obolus.Api

''' <summary>
''' A1-A10, A19-A22: the Api's data jobs.
''' </summary>
Module ApiCommands

    ''' <summary>A1 login: logs in on the profile, shows profile and connection string, logs out.</summary>
    Function Login(args As String()) As Integer
        Dim app = ApiSession.Open()
        Dim api As IApplication = app
        Console.WriteLine($"profile: {app.ProfileName}")
        Console.WriteLine($"connection: {api.ConnectionString}")
        app.Logout()
        Console.WriteLine("logged out")
        Return 0
    End Function

End Module
