Imports Ixtelix.Obolus.Api

Public Class ApiSessionTests

    <Fact>
    Public Sub LoginOpensTheProfileAndAnUnknownProfileIsRefused()
        Dim app = TestDatabase.NewApplication()
        Dim api As IApplication = app
        Assert.StartsWith("Driver=SQLite3;Database=", api.ConnectionString)
        Dim profile = app.ProfileName
        ' A login naming a profile that does not exist must return a non-zero code and leave the
        ' open profile as it was.
        Assert.NotEqual(0, app.Login("test", "", "NoSuchProfile"))
        Assert.Equal(profile, app.ProfileName)
    End Sub

End Class
