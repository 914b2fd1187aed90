' Wraps a DesignNode as an editable item holding a selection flag, a description and two flags for
' value and percentage differences, and collects such items in DesignNodeViewModels. The four
' values live in the EditableObject data store through SetData and GetData. They are written to
' XML as short attributes, along with the node id. The DesignNode itself is Friend and is not
' serialized, so a deserialized item is known only by its id.
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Core
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()> <XmlType("SN")> Public Class DesignNodeViewModel
    Inherits EditableObject

    ''' <summary>
    ''' Public parameterless constructor, which XmlSerializer requires; an item made this way starts
    ''' with no DesignNode.
    ''' </summary>
    Public Sub New()

    End Sub
    Friend Sub New(desNd As DesignNode, description As String, selected As Boolean, diff As Boolean, diffPerc As Boolean)
        MyBase.SetData(Of Boolean)("Selected", selected)
        MyBase.SetData(Of String)("Description", description)
        MyBase.SetData(Of Boolean)("DiffValue", diff)
        MyBase.SetData(Of Boolean)("DiffPercentage", diffPerc)
        _desNd = desNd
    End Sub


#Region "Public Property"
    <SRDescription(GetType(ResMngr), "DesignNodeViewModelSelectedDescription")>
    <XmlAttribute("s")> <DefaultValue(False)>
    Public Property Selected As Boolean
        Get
            Return MyBase.GetData(Of Boolean)("Selected")
        End Get
        Set(ByVal value As Boolean)
            MyBase.SetData(Of Boolean)("Selected", value)
        End Set
    End Property
    <SRDescription(GetType(ResMngr), "DesignNodeViewModelDescriptionDescription")>
    <XmlAttribute("d")> <DefaultValue("")>
    Public Property Description As String
        Get
            Return MyBase.GetData(Of String)("Description")
        End Get
        Set(ByVal value As String)
            MyBase.SetData(Of String)("Description", value)
        End Set
    End Property
    ''' <summary>
    ''' Each Boolean attribute with DefaultValue(False) is left out of the XML while false, so only
    ''' flags that are set get written.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "DesignNodeViewModelDiffValueDescription")> _
    <XmlAttribute("v")> <DefaultValue(False)> _
    Public Property DiffValue As Boolean
        Get
            Return MyBase.GetData(Of Boolean)("DiffValue")
        End Get
        Set(ByVal value As Boolean)
            MyBase.SetData(Of Boolean)("DiffValue", value)
        End Set
    End Property
    <SRDescription(GetType(ResMngr), "DesignNodeViewModelDiffPercentageDescription")> _
    <XmlAttribute("p")> <DefaultValue(False)> _
    Public Property DiffPercentage As Boolean
        Get
            Return MyBase.GetData(Of Boolean)("DiffPercentage")
        End Get
        Set(ByVal value As Boolean)
            MyBase.SetData(Of Boolean)("DiffPercentage", value)
        End Set
    End Property
#End Region
#Region "Friend Property"
    <SRDescription(GetType(ResMngr), "DesignNodeViewModelDesignNodeDescription")>
    Friend Property DesignNode As DesignNode
        Get
            Return _desNd
        End Get
        Set(ByVal value As DesignNode)
            _desNd = value
        End Set
    End Property
    Private _desNd As DesignNode
#End Region

#Region "Serialize Properties"
    <SRDescription(GetType(ResMngr), "DesignNodeViewModelDesignNodeIdDescription")>
    <XmlAttribute("id")> <DefaultValue("")> <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property DesignNodeId As String

        Get
            ' When no id is stored (null, empty or whitespace), the getter copies it from the
            ' linked DesignNode and caches it; a deserialized item keeps the "id" attribute it was
            ' read with.
            If String.IsNullOrWhiteSpace(_desId) Then
                _desId = DesignNode.Id
            End If
            Return _desId
        End Get
        Set(value As String)
            _desId = value
        End Set
    End Property
    Dim _desId As String
#End Region

#Region "Overrides EditableObject"
    ''' <summary>
    ''' No rule applies to these items, so validation always succeeds.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        Return True
    End Function
#End Region
End Class

''' <summary>
''' Typed list whose XmlRoot names the saved element "NDS"; it adds nothing to EditableObjects but a
''' Friend constructor.
''' </summary>
<Serializable()> <XmlType()> <XmlRoot("NDS")>
Public Class DesignNodeViewModels
    Inherits EditableObjects(Of DesignNodeViewModel)
    Friend Sub New()


    End Sub
End Class
