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

End Class
