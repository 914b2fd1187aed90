' Defines one difference column: an active flag, a caption, a type, a target position and two
' source columns, held in the EditableObject data store, written as short XML attributes and
' exposed to COM through IDiffDefinition. Validating checks an active definition and sets
' per-column error messages, formatted from the XlsResource the item was given. DiffDefinitions
' hands its single cached resource to each item on Add. After each Caption edit it recomputes the
' uniqueness flag of every row. That flag's setter reruns validation, so caption errors appear or
' clear at once.
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Collections.Generic

''' <summary>
''' COM-visible with no class interface, so COM clients reach the item only through IDiffDefinition;
''' the fixed Guid keeps its class id stable.
''' </summary>
<Serializable()> <ComVisible(True)> <ClassInterface(ClassInterfaceType.None)> <ComDefaultInterface(GetType(IDiffDefinition))>
<Guid("EE7FCF3A-B0AA-4E81-AD68-00977816C5ED")> <XmlType()> _
Public Class DiffDefinition
    Inherits EditableObject
    Implements IDiffDefinition

    ''' <summary>
    ''' Parameterless constructor for XmlSerializer and COM creation; an item made this way has no
    ''' resource until DiffDefinitions.Add gives it one.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Stores each value under the name its property reads; SetResource is still needed before
    ''' validation can format a message.
    ''' </summary>
    Friend Sub New(active As Boolean, caption As String, diffType As DiffTypes, position As Integer, columnFrom As Integer, columnTo As Integer)
        MyBase.SetData(Of Boolean)("Active", active)
        MyBase.SetData(Of String)("Caption", caption)
        MyBase.SetData(Of Integer)("Position", position)
        MyBase.SetData(Of DiffTypes)("DiffType", diffType)
        MyBase.SetData(Of Integer)("ColumnFrom", columnFrom)
        MyBase.SetData(Of Integer)("ColumnTo", columnTo)

    End Sub
#Region "Public Property"
    <SRDescription(GetType(ResMngr), "DiffDefinitionActiveDescription")>
    <XmlAttribute("a")> <DefaultValue(False)>
    Public Property Active As Boolean Implements IDiffDefinition.Active
        Get
            Return MyBase.GetData(Of Boolean)("Active")
        End Get
        Set(ByVal value As Boolean)
            MyBase.SetData(Of Boolean)("Active", value)
        End Set
    End Property

    <SRDescription(GetType(ResMngr), "DiffDefinitionCaptionDescription")>
    <XmlAttribute("c")> <DefaultValue("")>
    Public Property Caption As String Implements IDiffDefinition.Caption
        Get
            Return MyBase.GetData(Of String)("Caption")
        End Get
        Set(ByVal value As String)
            MyBase.SetData(Of String)("Caption", value)
        End Set
    End Property
    ''' <summary>
    ''' XmlSerializer omits the DiffTypes.DiffValue default, just as it omits the zero defaults of
    ''' Position, ColumnFrom and ColumnTo.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "DiffDefinitionDiffTypeDescription")>
    <XmlAttribute("d")> <DefaultValue(DiffTypes.DiffValue)>
    Public Property DiffType As DiffTypes Implements IDiffDefinition.DiffType
        Get
            Return MyBase.GetData(Of DiffTypes)("DiffType")
        End Get
        Set(ByVal value As DiffTypes)
            MyBase.SetData(Of DiffTypes)("DiffType", value)
        End Set
    End Property

    <SRDescription(GetType(ResMngr), "DiffDefinitionPositionDescription")>
    <XmlAttribute("p")> <DefaultValue(0)>
    Public Property Position As Integer Implements IDiffDefinition.Position
        Get
            Return MyBase.GetData(Of Integer)("Position")
        End Get
        Set(ByVal value As Integer)
            MyBase.SetData(Of Integer)("Position", value)
        End Set
    End Property


    <SRDescription(GetType(ResMngr), "DiffDefColFromDescription")>
    <XmlAttribute("cf")> <DefaultValue(0)>
    Public Property ColumnFrom As Integer Implements IDiffDefinition.ColumnFrom
        Get
            Return MyBase.GetData(Of Integer)("ColumnFrom")
        End Get
        Set(ByVal value As Integer)
            MyBase.SetData(Of Integer)("ColumnFrom", value)
        End Set
    End Property
    ''' <summary>
    ''' Friend and not serialized, so only the ColumnFrom number is saved, not this name.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "DiffDefColFromNameDescription")>
    Friend Property ColumnFromName As String
        Get
            Return _columnFromName
        End Get
        Set(ByVal value As String)
            _columnFromName = value
        End Set
    End Property
    Private _columnFromName As String

    <SRDescription(GetType(ResMngr), "DiffDefColToDescription")>
    <XmlAttribute("ct")> <DefaultValue(0)>
    Public Property ColumnTo As Integer Implements IDiffDefinition.ColumnTo
        Get
            Return MyBase.GetData(Of Integer)("ColumnTo")
        End Get
        Set(ByVal value As Integer)
            MyBase.SetData(Of Integer)("ColumnTo", value)
        End Set
    End Property
    <SRDescription(GetType(ResMngr), "DiffDefColToNameDescription")>
    Friend Property ColumnToName As String
        Get
            Return _columnToName
        End Get
        Set(ByVal value As String)
            _columnToName = value
        End Set
    End Property
    Private _columnToName As String

    ''' <summary>
    ''' Setting the flag reruns Validating at once, so the caption error appears or clears without
    ''' another edit; DiffDefinitions.SetCaptionUnique sets it for every row after each caption
    ''' change.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "DiffDefinitionIsCaptionUniqueDescription")>
    Friend Property IsCaptionUnique As Boolean
        Get
            Return _isCaptionUnique
        End Get
        Set(ByVal value As Boolean)
            _isCaptionUnique = value
            Validating()
        End Set
    End Property
    ''' <summary>
    ''' Starts true, so a fresh item shows no caption error before any uniqueness check.
    ''' </summary>
    Private _isCaptionUnique As Boolean = True

    ''' <summary>
    ''' Each read reruns Validating, which also rewrites the column errors, so the answer reflects
    ''' the current values.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "DiffDefinitionisValidatedDescription")>
    Friend ReadOnly Property isValidated As Boolean
        Get
            Return Validating()
        End Get
    End Property
#End Region
#Region "Friend Method"
    ''' <summary>
    ''' Gives the item the resource whose strings Validating formats into messages;
    ''' DiffDefinitions.Add calls it with the collection's cached instance.
    ''' </summary>
    Friend Sub SetResource(xlsResource As XlsResource)
        If xlsResource Is Nothing Then
            Throw New ArgumentNullException("xlsResource")
        End If
        _xlsResource = xlsResource
    End Sub
#End Region
#Region "Overrides EditableObject"

    ''' <summary>
    ''' Implementa la validazione a livello di diffDefinition
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        ' An inactive definition passes with no checks and needs no resource.
        Dim res As Boolean = True
        If Not Active Then Return res
        ' Position must differ from both source columns. Example: Position 3, ColumnFrom 3 and
        ' ColumnTo 5 mark Position and ColumnFrom and set res to False, which skips the zero and
        ' same-column checks below.
        If Position = ColumnFrom Then
            MyBase.SetColumnError(String.Format(_xlsResource("ValidatingPositionCurrentObject"), CStr(Position)), "Position")
            MyBase.SetColumnError(String.Format(_xlsResource("ValidatingColumnFromCurrentDiff"), CStr(ColumnFrom)), "ColumnFrom")
            res = False
        End If

        If Position = ColumnTo Then
            MyBase.SetColumnError(String.Format(_xlsResource("ValidatingPositionCurrentObject"), CStr(Position)), "Position")
            MyBase.SetColumnError(String.Format(_xlsResource("ValidatingColumnFromCurrentDiff"), CStr(ColumnTo)), "ColumnTo")
            res = False
        End If

        If Not IsCaptionUnique Then
            MyBase.SetColumnError(String.Format(_xlsResource("ValidatingUniqueCaption"), Caption), "Caption")
            res = False
        Else
            ' A clash that another row's rename ended drops its error here.
            MyBase.SetColumnError("", "Caption")
        End If

        ' Zero checks run only when the clash and caption checks passed. A zero in Position,
        ' ColumnFrom or ColumnTo means nothing was chosen, and each such column gets its own
        ' prompt.
        If res Then

            ' Compila la posizione
            If Position = 0 Then
                MyBase.SetColumnError(_xlsResource("ValidatingPleaseSelectAPosition"), "Position")
            End If

            ' Colonna da
            If ColumnFrom = 0 Then
                MyBase.SetColumnError(_xlsResource("ValidatingSelectAColumnFrom"), "ColumnFrom")
            End If

            ' Colonna a
            If ColumnTo = 0 Then
                MyBase.SetColumnError(_xlsResource("ValidatingSelectAColumnTo"), "ColumnTo")
            End If
            ' Or evaluates all three tests; any zero fails the item.
            If Position = 0 Or ColumnFrom = 0 Or ColumnTo = 0 Then
                res = False
            End If

            ' The same-column test runs only when all three values are set: ColumnFrom 2 with
            ' ColumnTo 2 marks both columns and fails.
            If res Then
                ' Le colonne da e a devono essere diverse
                If ColumnFrom = ColumnTo Then
                    MyBase.SetColumnError(_xlsResource("ValidatingColumnSameColumnFrom"), "ColumnFrom")
                    MyBase.SetColumnError(_xlsResource("ValidatingColumnSameColumnTo"), "ColumnTo")
                    res = False
                End If
            End If
        End If
        Return res
    End Function
#End Region
    ''' <summary>
    ''' Set only through SetResource; until then Validating cannot format a message.
    ''' </summary>
    Private _xlsResource As XlsResource
End Class

''' <summary>
''' Exposes the list to COM only through IDiffDefinitions, which is why Item, Count, Add, Remove and
''' GetEnumerator are declared again here over the base members.
''' </summary>
<Serializable()> <ComVisible(True)> <ClassInterface(ClassInterfaceType.None)> <ComDefaultInterface(GetType(IDiffDefinitions))>
<Guid("C0D7E865-9546-4291-BC95-CB6B345AD464")> <XmlType()>
Public Class DiffDefinitions
    Inherits EditableObjects(Of DiffDefinition)
    Implements IDiffDefinitions


    Friend Sub New()

    End Sub

#Region "Public Property"
    Default Public ReadOnly Property Item(index As Integer) As DiffDefinition Implements IDiffDefinitions.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property
    Public ReadOnly Property Count As Integer Implements IDiffDefinitions.Count
        Get
            Return MyBase.Count
        End Get
    End Property
    ''' <summary>
    ''' Fetched from XlsResource.GetInstance on first read and kept, so every item added to this
    ''' collection gets the same instance.
    ''' </summary>
    Public ReadOnly Property Resource As XlsResource Implements IDiffDefinitions.Resource
        Get

            If _resource Is Nothing Then
                _resource = XlsResource.GetInstance()
            End If
            Return _resource
        End Get
    End Property
    Private _resource As XlsResource
#End Region
#Region "Public Method"
    ''' <summary>
    ''' Aggiunge una diffDefinition alla collezione
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Sub Add(diffDefinition As DiffDefinition) Implements IDiffDefinitions.Add
        ' Nothing is rejected before the base list sees it, and each accepted item first gets the
        ' resource, so its validation can format messages.
        If diffDefinition Is Nothing Then
            Throw New ArgumentNullException("diffDefinition")
        End If
        diffDefinition.SetResource(Resource)
        MyBase.Add(diffDefinition)
    End Sub
    Public Shadows Sub Remove(DiffDefinition As DiffDefinition) Implements IDiffDefinitions.Remove
        MyBase.Remove(DiffDefinition)
    End Sub
    Public Function GetEnumerator() As IEnumerator Implements IDiffDefinitions.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function
#End Region
#Region "Private Method"

    Private Sub SetCaptionUnique()
        ' The count includes the item itself, so more than one match means a duplicate. Every
        ' row's flag is set again, as a rename can end or start a clash with other rows: with
        ' captions "A" and "B", renaming the second to "A" flags both rows.
        For Each row In MyBase.Items
            Dim numMatch As Integer = (From itm In Me Where itm.Caption = row.Caption).Count
            If numMatch > 1 Then
                row.IsCaptionUnique = False
            Else
                row.IsCaptionUnique = True
            End If
        Next
    End Sub
    Private Sub DiffDefinitions_ListChanged(sender As Object, e As ComponentModel.ListChangedEventArgs) Handles Me.ListChanged
        ' Only an edit to an existing item's Caption starts the recount; additions, removals and
        ' edits to other properties do not.
        If Not e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then Return
        If e.PropertyDescriptor.Name.Equals("Caption") Then
            SetCaptionUnique()
        End If
    End Sub
#End Region
End Class
