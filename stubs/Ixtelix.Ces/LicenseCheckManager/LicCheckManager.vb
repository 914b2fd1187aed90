' Stand-in for the maker's licence check manager: a licence server stand-in that always refuses; no module is activated and no usage entry is accepted.
Imports System
Imports System.Collections.Generic
Imports Ixtelix.LicReader

Namespace Ixtelix.LicenseCheckManager

    Public Enum EntryType
        InfoNoCheck = 0
        [Error] = 1
    End Enum

    Public Class ActivatedModule
        Public Property CodeOnly As Integer
    End Class

    Public Class LicCheckManager

        Private _providerName As String
        Private _connectionString As String
        Private ReadOnly _activatedModules As New List(Of ActivatedModule)()

        Public Sub SetConnection(ByVal providerName As String, ByVal connectionString As String)
            _providerName = providerName
            _connectionString = connectionString
        End Sub

        ''' <summary>
        ''' Always refuses: no module is activated for this device, the result is False.
        ''' </summary>
        Public Function InitManager(ByVal activableModules As List(Of LicensedModule), ByVal licReaderManager As LicReaderManager) As Boolean
            _activatedModules.Clear()
            Return False
        End Function

        ''' <summary>Always Nothing: no module is activated.</summary>
        Public ReadOnly Property ActivatedModule As ActivatedModule
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Always empty: no module is activated.</summary>
        Public ReadOnly Property ActivatedModules As List(Of ActivatedModule)
            Get
                Return _activatedModules
            End Get
        End Property

        ''' <summary>
        ''' Refused like CreateLCProofEntry.
        ''' </summary>
        Public Sub StartTimerToCreateLCProofEntry(ByVal type As EntryType, ByVal signIn As Boolean, ByVal userName As String, ByVal dbName As String, ByVal serverName As String, ByVal appLogin As String, ByVal moduleCode As Integer, ByVal description As String)
            CreateLCProofEntry(type, signIn, userName, dbName, serverName, appLogin, moduleCode, description)
        End Sub

        ''' <summary>
        ''' Always refuses: no licence server takes the usage entry, nothing is written.
        ''' </summary>
        Public Sub CreateLCProofEntry(ByVal type As EntryType, ByVal signIn As Boolean, ByVal userName As String, ByVal dbName As String, ByVal serverName As String, ByVal appLogin As String, ByVal moduleCode As Integer, ByVal description As String)
            Throw New InvalidOperationException("The licence check refused the usage entry: no licence server is available.")
        End Sub

    End Class

End Namespace
