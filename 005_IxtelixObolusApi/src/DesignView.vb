' Wraps one row of the kos_gra table as a COM-visible design view whose scalar fields are read and
' written through the base class's row accessors. Related objects (the owning Design and its node
' collections) are resolved through Manager and cached under string keys with
' GetRelObject/SetRelObject. Identity is the Name alone, compared case-insensitively, which drives
' Equals, the operators, the hash code and sorting. Copy builds a detached clone by copying every
' writable property through TypeDescriptor.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Ixtelix.Core
Imports Ixtelix.Data
Imports Ixtelix.TextTranslation

<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)>
<System.Runtime.InteropServices.ComDefaultInterface(GetType(IDesignView))>
<System.Runtime.InteropServices.Guid("72DDF65B-0872-4169-9020-6E0031AA61FA")>
<DisplayName("Ansicht BAB")>
<Description("Tabelle: kos_gra")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="kos_gra", DataTableName:="DesignViews", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True)>
Public Class DesignView
    Inherits DataRowObject(Of Application)
    Implements IDesignView, IComparable(Of DesignView), IComboBoxSource

#Region "Properties"

    <Browsable(False)>
    Public ReadOnly Property Key As String Implements IDesignView.Key
        Get
            Return GetRowValue(Of String)("Key", "")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Id As Integer Implements IDesignView.Id
        Get
            Return GetRowValue(Of Integer)("Id", 0)
        End Get
    End Property

    <Browsable(False)>
    Public Property DesignId As Integer Implements IDesignView.DesignId
        Get
            Return GetRowValue(Of Integer)("DesignId")
        End Get
        Set(ByVal Value As Integer)
            ' The third argument names the DesignIdObj relation that is derived from this field.
            SetRowValue(Of Integer)("DesignId", Value, "DesignIdObj")
        End Set
    End Property

    <DisplayName("Designer-Nr")>
    <Description("Feld: kgra_num. 4")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kgra_num", Usage:=Usage.None, NoSearch:=True, IsUnique:=True, IsForeignKey:=True, PkTableName:="kos_grt", PkFieldName:="kgrt_num")>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property DesignIdObj As Design
        Get
            ' Resolved on first access by searching Manager.Designs for the item whose Id matches
            ' DesignId, then cached. Without a Manager it returns Nothing and caches nothing, so a
            ' later call retries.
            If GetRelObject(Of Design)("DesignIdObj") Is Nothing Then
                If Manager Is Nothing Then Return Nothing
                SetRelObject("DesignIdObj", Manager.Designs.FindItem("Id", DesignId))
            End If
            Return GetRelObject(Of Design)("DesignIdObj")
        End Get
    End Property

    <DisplayName(GuiTexts.Name)>
    <Description(GuiTexts.KgraName30)>
    Public Property Name As String Implements IDesignView.Name
        Get
            Return GetRowValue(Of String)("Name", "")
        End Get
        Set(ByVal Value As String)
            SetRowValue(Of String)("Name", Value)
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property Application As Application Implements IDesignView.Application
        Get
            Return Manager
        End Get
    End Property

    <Browsable(True)>
    <[ReadOnly](True)>
    Public ReadOnly Property Myself As DesignView
        Get
            Return Me
        End Get
    End Property

    Public Sub New()
    End Sub

    <Browsable(False)>
    Public ReadOnly Property Nodes As DesignNodes Implements IDesignView.Nodes
        Get
            ' Built once from the nodes whose ParentId is '0' and cached; later calls return the
            ' same collection.
            If GetRelObject(Of DesignNodes)("Nodes") Is Nothing Then
                SetRelObject("Nodes", New DesignNodes(Manager, Design, "ParentId = '0'", Me, True))
            End If
            Return GetRelObject(Of DesignNodes)("Nodes")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Rows As DesignNodes Implements IDesignView.Rows
        Get
            ' The unfiltered set of vertical nodes, excluding the node whose Id is 'ver', is
            ' cached once. Each call still returns a new collection holding only the visible
            ' nodes, sorted by Order, so callers do not share one result object.
            If GetRelObject(Of DesignNodes)("Rows") Is Nothing Then
                SetRelObject("Rows", New DesignNodes(Manager, Design, "Orientation = 'v' AND Id <> 'ver'", Me, True))
            End If
            Return New DesignNodes(Manager, Design, GetRelObject(Of DesignNodes)("Rows").Where(Function(a) a.Visible).OrderBy(Function(a) a.Order).Select(Function(a) a), Me, True)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Columns As DesignNodes Implements IDesignView.Columns
        Get
            ' Same scheme as Rows, using horizontal nodes and excluding the node whose Id is
            ' 'hor'.
            If GetRelObject(Of DesignNodes)("Columns") Is Nothing Then
                SetRelObject("Columns", New DesignNodes(Manager, Design, "Orientation = 'h' AND Id <> 'hor'", Me, True))
            End If
            Return New DesignNodes(Manager, Design, GetRelObject(Of DesignNodes)("Columns").Where(Function(a) a.Visible).OrderBy(Function(a) a.Order).Select(Function(a) a), Me, True)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Design As Design Implements IDesignView.Design
        Get
            ' Looked up on every call without caching, and unlike DesignIdObj it does not check
            ' Manager for Nothing first.
            Return Manager.Designs.ItemById(DesignId)
        End Get
    End Property

    <Browsable(False)>
    ReadOnly Property CboDisplayMember As String Implements IComboBoxSource.CboDisplayMember
        Get
            ' A combo box shows the Name, through ToString, and hands back the view object itself
            ' as the selected value.
            Return ToString()
        End Get
    End Property

    <Browsable(False)>
    ReadOnly Property CboValueMember As Object Implements IComboBoxSource.CboValueMember
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "IO"

    ''' <summary>
    ''' No dependent data is handled here, and the override always reports True; SaveReferenceData
    ''' does the same.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Always returns False, whatever the row holds.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        Return False
    End Function

#End Region

#Region "Methods"

    Public Overrides Function ToString() As String
        ' A missing Name is shown as an empty string.
        Return If(Name, "")
    End Function

    ''' <summary>
    ''' Only writable properties carry over, here DesignId and Name. Key and Id are read-only, so
    ''' the clone does not take the source's Key or Id.
    ''' </summary>
    Friend Function Copy() As DesignView
        Dim designView = New DesignView()
        designView.ApplyPropertiesFromView(Me)
        Return designView
    End Function

    Private Sub ApplyPropertiesFromView(ByVal sourceView As DesignView)

        If sourceView Is Nothing Then Throw New ArgumentNullException(NameOf(sourceView))
        ' Uses the instance Equals, so the copy is refused whenever both views have the same Name,
        ' ignoring case, and not only when they are the same object.
        If Equals(sourceView) Then Throw New ArgumentException("Die Quellview und die Zielview müssen unterschiedlich sein.", NameOf(sourceView))

        ' Alle Properties von DesignView enumerieren
        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(DesignView))

        ' IsReadOnly is also true for properties marked [ReadOnly](True), so Myself is skipped as
        ' well.
        For Each propertyDescriptor As PropertyDescriptor In properties

            ' Prüfen, ob die Property beschreibbar ist
            If Not propertyDescriptor.IsReadOnly Then

                ' Wert von Quell- zu Ziel-Property übertragen
                propertyDescriptor.SetValue(Me, propertyDescriptor.GetValue(sourceView))

            End If

        Next

        ' Called once, after every value has been assigned, so the edit is closed on the complete
        ' set of copied values.
        EndEdit()

    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType()) Then Return False
        Dim other = CType(obj, DesignView)
        ' Only Name decides equality, for example "Kosten" equals "KOSTEN"; Id, Key and DesignId
        ' are ignored.
        Return String.Equals(Name, other.Name, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Shared Overloads Function Equals(ByVal a As Object, ByVal b As Object) As Boolean
        ' Two Nothing arguments give False here, whereas the = operator treats Nothing = Nothing
        ' as True.
        If b Is Nothing OrElse a Is Nothing OrElse Not a.GetType.Equals(b.GetType) Then Return False
        Dim objA = CType(a, DesignView)
        Dim objB = CType(b, DesignView)
        Return String.Equals(objA.Name, objB.Name, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Upper-casing keeps the hash consistent with the case-insensitive Equals: "Abc" and "ABC"
        ' hash alike.
        Return Name.ToUpperInvariant.GetHashCode
    End Function

    ''' <summary>
    ''' Nothing sorts before any instance, and two Nothing values compare equal.
    ''' </summary>
    Public Shared Function Compare(ByVal a As DesignView, ByVal b As DesignView) As Integer
        If a Is Nothing Then
            If b Is Nothing Then Return 0
            Return -1
        End If
        If b Is Nothing Then Return 1
        ' Ordering uses the current culture while Equals uses ordinal comparison, so the two can
        ' disagree for culture-sensitive characters.
        Return String.Compare(a.Name, b.Name, StringComparison.CurrentCultureIgnoreCase)
    End Function

    Public Shared Operator =(ByVal objA As DesignView, ByVal objB As DesignView) As Boolean
        ' A Nothing left side equals only Nothing.
        If objA Is Nothing Then Return objB Is Nothing
        Return objA.Equals(objB)
    End Operator

    Public Shared Operator <>(ByVal objA As DesignView, ByVal objB As DesignView) As Boolean
        ' Mirrors the = operator: a Nothing left side differs from anything that is not Nothing.
        If objA Is Nothing Then Return objB IsNot Nothing
        Return Not objA.Equals(objB)
    End Operator

    Public Function CompareTo(ByVal other As DesignView) As Integer Implements System.IComparable(Of DesignView).CompareTo
        ' Delegating to Compare lets sorted lists order views by Name, with Nothing handled first.
        Return Compare(Me, other)
    End Function

#End Region

End Class
