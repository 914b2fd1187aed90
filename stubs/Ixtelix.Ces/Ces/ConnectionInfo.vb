' Stand-in for the maker's Ixtelix.Ces library: the provider and connection string of a connection profile.
Imports System
Imports System.Data.Common
Imports System.Xml.Linq

Namespace Ixtelix.Ces.Api

    ''' <summary>
    ''' Setting ProfileName reads that profile from the settings file (see CesProfileStore); an
    ''' unknown name throws. A blank name leaves provider and connection string empty.
    ''' </summary>
    Public Class ConnectionInfo

        Private _profileName As String = ""
        Private _providerName As String = ""
        Private _connectionString As String = ""
        Private _cesProfile As New CesProfile("", "")

        Public Property ProfileName As String
            Get
                Return _profileName
            End Get
            Set(ByVal value As String)
                If String.IsNullOrWhiteSpace(value) Then
                    _profileName = ""
                    _providerName = ""
                    _connectionString = ""
                    _cesProfile = New CesProfile("", "")
                    Return
                End If

                Dim profile As XElement = CesProfileStore.Find(value)
                If profile Is Nothing Then
                    Throw New ArgumentException(String.Format("The connection profile ""{0}"" was not found in ""{1}"".", value, CesProfileStore.FilePath), NameOf(ProfileName))
                End If
                _profileName = CStr(profile.Attribute("name"))
                _providerName = If(CStr(profile.Attribute("providerName")), "")
                _connectionString = If(CStr(profile.Attribute("connectionString")), "")
                _cesProfile = New CesProfile(_providerName, _connectionString)
            End Set
        End Property

        Public ReadOnly Property ProviderName As String
            Get
                Return _providerName
            End Get
        End Property

        Public ReadOnly Property ConnectionString As String
            Get
                Return _connectionString
            End Get
        End Property

        Public ReadOnly Property CesProfile As CesProfile
            Get
                Return _cesProfile
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Server, database and user of a profile, taken from its connection string ("" where it
    ''' names none).
    ''' </summary>
    Public Class CesProfile

        Private ReadOnly _builder As DbConnectionStringBuilder

        Friend Sub New(ByVal providerName As String, ByVal connectionString As String)
            _builder = New DbConnectionStringBuilder(providerName IsNot Nothing AndAlso providerName.IndexOf("Odbc", StringComparison.OrdinalIgnoreCase) >= 0)
            If Not String.IsNullOrWhiteSpace(connectionString) Then _builder.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property DBServerName As String
            Get
                Return GetFirst("Server", "Data Source", "Host", "ServerName", "ENG")
            End Get
        End Property

        Public ReadOnly Property DBName As String
            Get
                Return GetFirst("Database", "Initial Catalog", "DatabaseName", "DBN")
            End Get
        End Property

        Public ReadOnly Property DBUser As String
            Get
                Return GetFirst("UID", "User ID", "User", "UserName")
            End Get
        End Property

        Private Function GetFirst(ByVal ParamArray keys As String()) As String
            Dim value As Object = Nothing
            For Each key As String In keys
                If _builder.TryGetValue(key, value) AndAlso value IsNot Nothing Then Return value.ToString()
            Next
            Return ""
        End Function

    End Class

End Namespace
