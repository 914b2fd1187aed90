' Stand-in for the maker's Ixtelix.Core library: designer attributes whose text comes from a resource type.
Imports System
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection
Imports System.Resources

Namespace Ixtelix.Core

    ''' <summary>
    ''' Looks a text up in the ResourceManager that the given type exposes as a shared property
    ''' (for example a module with a "Manager" property). A key it does not find is given back as is.
    ''' </summary>
    Friend NotInheritable Class SRLookup

        Private Sub New()
        End Sub

        Public Shared Function GetString(ByVal resourceType As Type, ByVal key As String) As String
            If resourceType Is Nothing OrElse String.IsNullOrEmpty(key) Then Return key

            Dim flags As BindingFlags = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
            For Each prop As PropertyInfo In resourceType.GetProperties(flags)
                If GetType(ResourceManager).IsAssignableFrom(prop.PropertyType) AndAlso prop.GetIndexParameters().Length = 0 Then
                    Dim rm As ResourceManager = TryCast(prop.GetValue(Nothing, Nothing), ResourceManager)
                    If rm Is Nothing Then Continue For
                    Dim text As String = Nothing
                    Try
                        text = rm.GetString(key, CultureInfo.CurrentUICulture)
                    Catch ex As MissingManifestResourceException
                        text = Nothing
                    End Try
                    If text IsNot Nothing Then Return text
                End If
            Next
            Return key
        End Function

    End Class

    <AttributeUsage(AttributeTargets.All)>
    Public NotInheritable Class SRCategoryAttribute
        Inherits CategoryAttribute

        Private ReadOnly _resourceType As Type

        Public Sub New(ByVal resourceType As Type, ByVal key As String)
            MyBase.New(key)
            _resourceType = resourceType
        End Sub

        Protected Overrides Function GetLocalizedString(ByVal value As String) As String
            Return SRLookup.GetString(_resourceType, value)
        End Function
    End Class

    <AttributeUsage(AttributeTargets.All)>
    Public NotInheritable Class SRDescriptionAttribute
        Inherits DescriptionAttribute

        Private ReadOnly _resourceType As Type
        Private ReadOnly _key As String

        Public Sub New(ByVal resourceType As Type, ByVal key As String)
            MyBase.New(key)
            _resourceType = resourceType
            _key = key
        End Sub

        Public Overrides ReadOnly Property Description As String
            Get
                Return SRLookup.GetString(_resourceType, _key)
            End Get
        End Property
    End Class

    <AttributeUsage(AttributeTargets.Class Or AttributeTargets.Method Or AttributeTargets.Property Or AttributeTargets.Event Or AttributeTargets.Field)>
    Public NotInheritable Class SRDisplayNameAttribute
        Inherits DisplayNameAttribute

        Private ReadOnly _resourceType As Type
        Private ReadOnly _key As String

        Public Sub New(ByVal resourceType As Type, ByVal key As String)
            MyBase.New(key)
            _resourceType = resourceType
            _key = key
        End Sub

        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return SRLookup.GetString(_resourceType, _key)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The default value is the resource text itself.
    ''' </summary>
    <AttributeUsage(AttributeTargets.All)>
    Public NotInheritable Class SRDefaultValueAttribute
        Inherits DefaultValueAttribute

        Private ReadOnly _resourceType As Type
        Private ReadOnly _key As String

        Public Sub New(ByVal resourceType As Type, ByVal key As String)
            MyBase.New(key)
            _resourceType = resourceType
            _key = key
        End Sub

        Public Overrides ReadOnly Property Value As Object
            Get
                Return SRLookup.GetString(_resourceType, _key)
            End Get
        End Property
    End Class

End Namespace
