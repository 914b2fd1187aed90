' Stand-in for the maker's licence reader: a licence server stand-in that always refuses; no licence file is read, no module is valid, no demo is opened.
Imports System.Collections.Generic

Namespace Ixtelix.LicReader

    Public Enum ExecutionMode
        InvalidLicense = 0
        Demo = 1
        ViewOnly = 2
    End Enum

    Public Class LicensedModule
        Public Property Code As Integer
        Public Property NumberUsed As Boolean
        Public Property UserQuantity As Integer
    End Class

    ''' <summary>
    ''' What a refused read leaves: no customer, no demo.
    ''' </summary>
    Public Class License
        Public ReadOnly Property FullCustomerName As String = ""
        Public ReadOnly Property IsDemoVersion As Boolean = False
    End Class

    Public Class LicReaderManager

        Private _license As License
        Private _validModules As List(Of LicensedModule)
        Private _executionMode As ExecutionMode = ExecutionMode.InvalidLicense

        ''' <summary>Nothing until ReadLicense has run.</summary>
        Public ReadOnly Property License As License
            Get
                Return _license
            End Get
        End Property

        Public ReadOnly Property ExecutionMode As ExecutionMode
            Get
                Return _executionMode
            End Get
        End Property

        ''' <summary>Nothing until ReadLicense has run, then empty.</summary>
        Public ReadOnly Property ValidModules As List(Of LicensedModule)
            Get
                Return _validModules
            End Get
        End Property

        ''' <summary>
        ''' Always refuses: the file is not read, no module becomes valid, and the result is
        ''' InvalidLicense.
        ''' </summary>
        Public Function ReadLicense(ByVal licenseFile As String, ByVal productCode As String, ByVal version As Single) As ExecutionMode
            _license = New License()
            _validModules = New List(Of LicensedModule)()
            _executionMode = ExecutionMode.InvalidLicense
            Return _executionMode
        End Function

    End Class

    Public NotInheritable Class RegistryAccessHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The licence stand-in registers no licence directory: always "".
        ''' </summary>
        Public Shared Function GetLicenseDirectoryFromRegistry() As String
            Return ""
        End Function

    End Class

End Namespace
