' Stand-in for the maker's Ixtelix.Security library: a plain sign-in that succeeds for any user on a known connection profile.
Imports System
Imports System.Xml.Linq
Imports Ixtelix.Ces.Api

Namespace Ixtelix.Security

    Public Class Security
        Implements IDisposable

        ''' <summary>Login succeeded.</summary>
        Private Const LoginOk As Integer = 0
        ''' <summary>The profile is not in the settings file.</summary>
        Private Const LoginUnknownProfile As Integer = 1

        Private ReadOnly _product As Products
        Private _userName As String

        Public Sub New(ByVal product As Products)
            _product = product
        End Sub

        ''' <summary>
        ''' Profile of the session; Login sets it to the profile found.
        ''' </summary>
        Public Property ProfileName As String = ""

        ''' <summary>
        ''' Session timeout in minutes as the caller sets it (0: none).
        ''' </summary>
        Public Property LoginTimeout As Integer

        ''' <summary>
        ''' Signs the user in on the profile (a blank profile means the default one of the settings
        ''' file). User and password are not checked. Returns 0, or 1 (no such profile) and
        ''' leaves the session as it was.
        ''' </summary>
        Public Function Login(ByVal userName As String, ByVal password As String, ByVal profileName As String) As Integer
            Dim profile As XElement = CesProfileStore.Find(profileName)
            If profile Is Nothing Then Return LoginUnknownProfile

            _userName = userName
            Me.ProfileName = CStr(profile.Attribute("name"))
            Return LoginOk
        End Function

        Public Sub Logout()
            _userName = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Logout()
        End Sub

    End Class

End Namespace
