Imports System.Xml.Linq
Imports Ixtelix.Obolus.Api

' The Api's data set is one per process, so tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A new SQLite database file (its tables come from the shipped schema) behind a connection
''' profile of the Ces stand-in, and an Application logged in on it.
''' </summary>
Friend NotInheritable Class TestDatabase

    Private Sub New()
    End Sub

    Friend Shared Function NewApplication(Optional clientNumber As Integer = 0, Optional businessYearNr As Integer = 0) As Application
        Dim folder = Path.Combine(Path.GetTempPath(), "obolus-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim profiles = Path.Combine(folder, "CesProfiles.xml")
        Dim name = "Test" & Guid.NewGuid().ToString("N")
        Call New XDocument(New XElement("CesProfiles",
            New XElement("Profile", New XAttribute("name", name), New XAttribute("providerName", "System.Data.Odbc"),
                         New XAttribute("connectionString", "Driver=SQLite3;Database=" & Path.Combine(folder, "obolus.db"))))).Save(profiles)
        Environment.SetEnvironmentVariable("IXTELIX_CES_PROFILES", profiles)
        Dim app As New Application()
        Assert.Equal(0, app.Login("test", "", name))
        If clientNumber <> 0 Then app.SetClient(clientNumber)
        If businessYearNr <> 0 Then app.SetBusinessYear(businessYearNr)
        Return app
    End Function

    ''' <summary>
    ''' The file or folder of the repository at that path, found above the tests' folder.
    ''' </summary>
    Friend Shared Function RepositoryPath(ParamArray parts As String()) As String
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Dim relative = Path.Combine(parts)
        While Not (File.Exists(Path.Combine(folder, relative)) OrElse Directory.Exists(Path.Combine(folder, relative)))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return Path.Combine(folder, relative)
    End Function

    ''' <summary>
    ''' A new database with the client "Test AG" and its business year 2024, both selected, and
    ''' the accounts given as "Id Type" (named "Konto Id").
    ''' </summary>
    Friend Shared Function NewYear2024(ParamArray accounts As String()) As Application
        Dim app = NewApplication()
        Dim client As Client = app.AddNewClient()
        client.Name = "Test AG"
        Assert.True(app.SaveClients())
        app.SetClient(client.Id)
        Dim year As BusinessYear = app.AddNewBusinessYear()
        year.Beginning = New Date(2024, 1, 1)
        year.Ending = New Date(2024, 12, 31)
        Assert.True(app.SaveBusinessYears())
        app.SetBusinessYear(year.Id)
        If accounts.Length = 0 Then Return app
        For Each entry In accounts
            Dim parts = entry.Split(" "c)
            Dim account = app.Accounts.AddNew()
            account.Id = parts(0)
            account.Name = "Konto " & parts(0)
            account.Type = CType([Enum].Parse(GetType(AccountTypes), parts(1)), AccountTypes)
            account.EndEdit()
        Next
        Assert.True(app.Accounts.Save())
        Return app
    End Function

End Class
