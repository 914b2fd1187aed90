' Describes one report as a serializable object. Its four text properties are kept in the
' inherited store through GetData and SetData, each under a key equal to the property name, and
' each is written as an XML attribute.
Imports Ixtelix.Core

<Serializable()>
Public Class ExcelReport
    Inherits EditableObject

    Public Sub New()
        MyBase.New()
        ' Every property starts as an empty string rather than unset.
        Me.DisplayName = ""
        Me.FileName = ""
        Me.FileType = ""
        Me.FilePath = ""
    End Sub

    <Xml.Serialization.XmlAttribute>
    Public Property DisplayName As String
        Get
            Return GetData(Of String)("DisplayName")
        End Get
        Set(value As String)
            SetData(Of String)("DisplayName", value)
        End Set
    End Property

    <Xml.Serialization.XmlAttribute>
    Public Property FileName As String
        Get
            Return GetData(Of String)("FileName")
        End Get
        Set(value As String)
            SetData(Of String)("FileName", value)
        End Set
    End Property

    <Xml.Serialization.XmlAttribute>
    Public Property FilePath As String
        Get
            Return GetData(Of String)("FilePath")
        End Get
        Set(value As String)
            SetData(Of String)("FilePath", value)
        End Set
    End Property

    <Xml.Serialization.XmlAttribute>
    Public Property FileType As String
        Get
            Return GetData(Of String)("FileType")
        End Get
        Set(value As String)
            SetData(Of String)("FileType", value)
        End Set
    End Property

    ''' <summary>
    ''' Always True, so any values, including empty ones, pass validation.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        Return True
    End Function
End Class
