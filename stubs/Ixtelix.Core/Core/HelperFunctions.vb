' Stand-in for the maker's Ixtelix.Core library: enum descriptions read from their Description attributes.
Imports System
Imports System.ComponentModel
Imports System.Reflection

Namespace Ixtelix.Core

    Public NotInheritable Class HelperFunctions

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The Description (or TxDescription) of the enum member; the member name where it has none,
        ''' and the plain value text for a value that names no single member.
        ''' </summary>
        Public Shared Function GetEnumDescription(ByVal value As [Enum]) As String
            If value Is Nothing Then Return ""

            Dim field As FieldInfo = value.GetType().GetField(value.ToString(), BindingFlags.Public Or BindingFlags.Static)
            If field Is Nothing Then Return value.ToString()

            Dim attr As DescriptionAttribute = field.GetCustomAttribute(Of DescriptionAttribute)(False)
            If attr Is Nothing Then Return field.Name
            Return attr.Description
        End Function

        ''' <summary>
        ''' One description per value, in the order of [Enum].GetValues(enumType).
        ''' </summary>
        Public Shared Function GetEnumDescriptions(ByVal enumType As Type) As String()
            Dim values As Array = [Enum].GetValues(enumType)
            Dim result(values.Length - 1) As String
            For i As Integer = 0 To values.Length - 1
                result(i) = GetEnumDescription(DirectCast(values.GetValue(i), [Enum]))
            Next
            Return result
        End Function

    End Class

End Namespace
