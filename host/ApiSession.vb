Imports System.Xml.Linq
Imports Ixtelix.Obolus.Api

''' <summary>
''' Opens the Api as the front end did: a connection profile, Login, then client and business year.
''' </summary>
Module ApiSession

    ''' <summary>Options given before the command word: -p profile, -c client, -y business year.</summary>
    Friend ProfileName As String = "Obolus"
    Friend ClientNumber As Integer = 0
    Friend BusinessYearNr As Integer = 0

    ''' <summary>The profile file of the Ces stand-in: IXTELIX_CES_PROFILES, else CesProfiles.xml beside the program.</summary>
    Friend ReadOnly Property ProfilesFile As String
        Get
            Dim file = Environment.GetEnvironmentVariable("IXTELIX_CES_PROFILES")
            Return If(String.IsNullOrWhiteSpace(file), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CesProfiles.xml"), file)
        End Get
    End Property

    ''' <summary>profile dbFile: points the profile at a SQLite database file (a new file gets its tables from the schema).</summary>
    Function WriteProfile(args As String()) As Integer
        Dim doc = If(File.Exists(ProfilesFile), XDocument.Load(ProfilesFile), New XDocument(New XElement("CesProfiles")))
        doc.Root.Elements("Profile").Where(Function(p) String.Equals(CStr(p.Attribute("name")), ProfileName, StringComparison.OrdinalIgnoreCase)).Remove()
        doc.Root.Add(New XElement("Profile", New XAttribute("name", ProfileName), New XAttribute("providerName", "System.Data.Odbc"),
                                  New XAttribute("connectionString", "Driver=SQLite3;Database=" & Path.GetFullPath(args(0)))))
        doc.Save(ProfilesFile)
        Console.WriteLine($"profile {ProfileName}: {Path.GetFullPath(args(0))}")
        Return 0
    End Function

    ''' <summary>Creates the Application, logs in on the profile and selects client and year where given.</summary>
    Function Open() As Application
        Dim app As New Application()
        Dim result = app.Login("host", "", ProfileName)
        If result <> 0 Then Throw New InvalidOperationException($"Login on profile '{ProfileName}' failed: {result}")
        If ClientNumber <> 0 Then app.SetClient(ClientNumber)
        If BusinessYearNr <> 0 Then app.SetBusinessYear(BusinessYearNr)
        Return app
    End Function

    Friend Function ParseEnum(Of T)(text As String) As T
        Return CType([Enum].Parse(GetType(T), text, True), T)
    End Function

    Friend Function GetDesign(app As Application, id As String) As Design
        Dim d = app.Designs.ItemById(CInt(id))
        If d Is Nothing Then Throw New ArgumentException("no design " & id)
        Return d
    End Function

    Friend Function GetBab(app As Application, id As String) As Bab
        Dim bab = app.Babs.FindById(CInt(id))
        If bab Is Nothing Then Throw New ArgumentException("no BAB " & id)
        Return bab
    End Function

End Module
