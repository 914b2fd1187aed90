' Stand-in for the maker's Ixtelix.TextTranslation library: a Description attribute whose text is a translated label.
Imports System
Imports System.ComponentModel

Namespace Ixtelix.TextTranslation

    ''' <summary>
    ''' The label of the given group and number; product and file suffix name the label file, which
    ''' is not to be had here.
    ''' </summary>
    <AttributeUsage(AttributeTargets.All)>
    Public NotInheritable Class TxDescriptionAttribute
        Inherits DescriptionAttribute

        Private ReadOnly _group As Integer
        Private ReadOnly _number As Integer
        Private ReadOnly _defaultText As String

        Public Sub New(ByVal productNumber As Integer, ByVal fileNameSuffix As String, ByVal group As Integer, ByVal number As Integer, ByVal defaultText As String)
            MyBase.New(defaultText)
            _group = group
            _number = number
            _defaultText = defaultText
        End Sub

        Public Overrides ReadOnly Property Description As String
            Get
                Return GetLabelsMessages.GetLabel(_group, _number, _defaultText)
            End Get
        End Property

    End Class

End Namespace
