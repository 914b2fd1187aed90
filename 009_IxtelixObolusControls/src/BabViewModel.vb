' Wraps a Bab and its business year number as an editable, selectable item, and collects such
' items in BabViewModels. Selected and Description live in the EditableObject data store through
' SetData and GetData, while the Bab, the year and the key sit in plain fields. Only Selected,
' BabKey and Periods reach the XML, so a deserialized item carries its key but no Bab object.
' BabViewModels finds items by key and drops those whose key names no Bab of the current year.
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()> <XmlType("BV")> Public Class BabViewModel
    Inherits EditableObject
    ''' <summary>
    ''' Public parameterless constructor, which XmlSerializer requires; an item made this way starts
    ''' with no Bab and year 0.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Stores the values under the same names the properties read, so Selected and Description
    ''' return them at once.
    ''' </summary>
    Friend Sub New(bab As Bab, businessYearNr As Integer, description As String, selected As Boolean)
        MyBase.SetData(Of String)("Description", description)
        MyBase.SetData(Of Boolean)("Selected", selected)
        _bab = bab
        _businessYearNr = businessYearNr
    End Sub

#Region "Public Property"
    ''' <summary>
    ''' With DefaultValue(False), XmlSerializer leaves the "s" attribute out for unselected items,
    ''' so only selected ones write it.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "BabViewModelSelectedDescription")>
    <XmlAttribute("s")> <DefaultValue(False)>
    Public Property Selected As Boolean
        Get
            Return MyBase.GetData(Of Boolean)("Selected")
        End Get
        Set(ByVal value As Boolean)
            MyBase.SetData(Of Boolean)("Selected", value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps the description out of the XML, so a deserialized item gets no description
    ''' from it.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "BabViewModelDescriptionDescription")>
    <DefaultValue("")> <XmlIgnore()> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Description As String
        Get
            Return MyBase.GetData(Of String)("Description")
        End Get
        Set(ByVal value As String)
            MyBase.SetData(Of String)("Description", value)
        End Set
    End Property
#End Region
#Region "Friend Property"
    <SRDescription(GetType(ResMngr), "BabViewModelBabDescription")>
    Friend Property Bab As Bab
        Get
            Return _bab
        End Get
        Set(ByVal value As Bab)
            _bab = value
        End Set
    End Property
    Private _bab As Bab
    ''' <summary>
    ''' Hidden from the property grid and from the XML; RemoveWithNonExistingBab compares it with
    ''' the application's current year.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "BabViewModelBusinessYearNrDescription")>
    <DefaultValue(0), Browsable(False), XmlIgnore()> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BusinessYearNr As Integer
        Get
            Return _businessYearNr
        End Get
        Set(ByVal value As Integer)
            _businessYearNr = value
        End Set
    End Property
    Private _businessYearNr As Integer
#End Region

#Region "Serialize Properties"
    <SRDescription(GetType(ResMngr), "BabViewModelBabKeyDescription")>
    <XmlAttribute("k")> <DefaultValue("")> <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property BabKey As String
        Get
            ' When no key is stored (null, empty or whitespace), the getter reads it from the
            ' linked Bab and caches it. An item built from a Bab therefore writes its key to XML,
            ' while a deserialized item keeps the "k" value it was read with.
            If String.IsNullOrWhiteSpace(_babkey) Then
                _babkey = Bab.Key
            End If
            Return _babkey
        End Get
        Set(value As String)
            _babkey = value
        End Set
    End Property
    Dim _babkey As String

    <SRDescription(GetType(ResMngr), "BabViewModelPeriodsDescription")>
    <XmlAttribute("p")> <DefaultValue("")> <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property Periods As String
        Get
            Return _periods
        End Get
        Set(value As String)
            _periods = value
        End Set
    End Property
    Dim _periods As String
#End Region

#Region "Overrides EditableObject"
    ''' <summary>
    ''' No rule applies to this item, so it always reports itself valid.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        Return True
    End Function
#End Region
#Region "Overide Overrides"
    Public Overrides Function ToString() As String
        Return Description
    End Function
#End Region
End Class

<Serializable()> <XmlType()> <XmlRoot("BS")>
Public Class BabViewModels
    Inherits EditableObjects(Of BabViewModel)
    Friend Sub New()

    End Sub
#Region "Public Method"
    ''' <summary>
    ''' Scans in list order and returns the index of the first item whose BabKey equals key, or -2
    ''' when no item matches; reading BabKey may pull the key from an item's Bab.
    ''' </summary>
    Public Function IndexOfBabKey(key As String) As Integer
        Dim index As Integer
        If Me Is Nothing Then
            index = -1
        Else
            For Each itm As BabViewModel In Me
                If itm.BabKey = key Then
                    index = IndexOf(itm)
                    Return index
                End If
            Next
            index = -2
        End If
        Return index
    End Function

    ''' <summary>
    ''' Removes the items of the list's business year whose key names no BAB of it. Items of
    ''' another or an unknown year are judged when the years are filled.
    ''' </summary>
    Friend Sub RemoveWithNonExistingBab(babs As Babs)
        ' Walks from the end so RemoveAt shifts only items already checked: with three items,
        ' removing index 2 leaves 0 and 1 in place for the next steps.
        For i As Integer = Count - 1 To 0 Step -1
            If Items(i).BusinessYearNr = babs.Application.BusinessYearNr AndAlso babs.ItemByKey(Items(i).BabKey) Is Nothing Then RemoveAt(i)
        Next
    End Sub
#End Region
End Class
