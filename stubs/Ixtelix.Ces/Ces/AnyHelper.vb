' Stand-in for the maker's Ixtelix.Ces library: no database engine is started for a profile here, so closing it only drops pooled connections.
Imports System
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Xml.Linq

Namespace Ixtelix.Ces.Api

    Public NotInheritable Class AnyHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' False for an unknown profile. Otherwise the pooled connections are released and True is
        ''' returned: the profiles here reach their database without an engine of their own.
        ''' </summary>
        Public Shared Function CloseSQLAny(ByVal profileName As String) As Boolean
            Return DisconnectAllSQLConn(profileName, False)
        End Function

        ''' <summary>
        ''' Releases the pooled connections of the profile's provider; False for an unknown profile.
        ''' </summary>
        Public Shared Function DisconnectAllSQLConn(ByVal profileName As String, ByVal checkRemainingOpenConn As Boolean) As Boolean
            Dim profile As XElement = CesProfileStore.Find(profileName)
            If profile Is Nothing Then Return False

            Dim providerName As String = If(CStr(profile.Attribute("providerName")), "")
            If providerName.IndexOf("Odbc", StringComparison.OrdinalIgnoreCase) >= 0 Then
                OdbcConnection.ReleaseObjectPool()
            ElseIf providerName.IndexOf("OleDb", StringComparison.OrdinalIgnoreCase) >= 0 Then
                OleDbConnection.ReleaseObjectPool()
            ElseIf providerName.IndexOf("SqlClient", StringComparison.OrdinalIgnoreCase) >= 0 Then
                SqlConnection.ClearAllPools()
            End If
            Return True
        End Function

    End Class

End Namespace
