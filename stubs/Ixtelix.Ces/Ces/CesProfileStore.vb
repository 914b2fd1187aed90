' Stand-in for the maker's Ixtelix.Ces library: connection profiles read from a small XML settings file on this machine.
Imports System
Imports System.IO
Imports System.Linq
Imports System.Xml.Linq

Namespace Ixtelix.Ces.Api

    ''' <summary>
    ''' Reads the connection profiles. The file is named by the environment variable
    ''' IXTELIX_CES_PROFILES, else it is CesProfiles.xml next to the program:
    ''' <code>
    ''' &lt;CesProfiles default="Test"&gt;
    '''   &lt;Profile name="Test" providerName="System.Data.Odbc" connectionString="Driver=SQLite3;Database=/tmp/obolus.db" /&gt;
    ''' &lt;/CesProfiles&gt;
    ''' </code>
    ''' The file is read on every lookup, so a profile written later is found.
    ''' </summary>
    Friend NotInheritable Class CesProfileStore

        Public Const EnvironmentVariable As String = "IXTELIX_CES_PROFILES"
        Public Const DefaultFileName As String = "CesProfiles.xml"

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property FilePath As String
            Get
                Dim path As String = Environment.GetEnvironmentVariable(EnvironmentVariable)
                If String.IsNullOrWhiteSpace(path) Then
                    path = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, DefaultFileName)
                End If
                Return path
            End Get
        End Property

        ''' <summary>
        ''' The profile of that name (case-insensitive); a blank name gives the file's default
        ''' profile, else its first. Nothing when there is no such profile or no file.
        ''' </summary>
        Public Shared Function Find(ByVal profileName As String) As XElement
            Dim path As String = FilePath
            If Not File.Exists(path) Then Return Nothing

            Dim root As XElement = XDocument.Load(path).Root
            If root Is Nothing Then Return Nothing
            Dim profiles = root.Elements("Profile").ToList()

            If String.IsNullOrWhiteSpace(profileName) Then
                profileName = CStr(root.Attribute("default"))
                If String.IsNullOrWhiteSpace(profileName) Then Return profiles.FirstOrDefault()
            End If

            Return profiles.FirstOrDefault(Function(p) String.Equals(CStr(p.Attribute("name")), profileName.Trim(), StringComparison.OrdinalIgnoreCase))
        End Function

    End Class

End Namespace
