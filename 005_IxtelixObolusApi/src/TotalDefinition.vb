' Defines one entry of a total in a design: a row of ext_lum that links a total node (TotalId
' within DesignId) to the line or field (DesignNodeId) it adds or subtracts. The sign is stored as
' the text "+" or "-". TotalDefinition reads and writes its columns through its base's row-value
' accessors and resolves Design, TotalNode and DesignNode through the manager's collections;
' equality, hashing and ordering build on these. TotalDefinitions is the COM-visible collection.
' When it is built for a Total, it loads only that total's rows, and Add and InsertItem stamp that
' total's TotalId and DesignId onto each entry.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices

Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Klasse zur Definierung eines Totals/Linie mit Operator zur Zuweisung von einer Linie oder einem Feld
''' </summary>
''' <remarks></remarks>
<ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)> _
<System.Runtime.InteropServices.Guid("2A638022-8890-43B5-BD09-233BA5BE8BA9")> _
<System.Runtime.InteropServices.ComDefaultInterface(GetType(ITotalDefinition))> _
<DisplayName("Umlagezuordnungen")> _
<Description("Tabelle: ext_lum. Leistungsumlagen (Kontos)")> _
<GridEditable(False)> _
<EntityClassMetadata( _
    TableName:="ext_lum", _
    DataTableName:="TotalDefinitions", _
    FilteringOnServer:=True, _
    ConflictOption:=ConflictOption.OverwriteChanges)> _
Public Class TotalDefinition
    Inherits Ixtelix.Data.DataRowObject(Of Application)
    Implements ITotalDefinition
    Implements IComparable(Of TotalDefinition)

#Region "Properties"

    ''' <summary>
    ''' Liefert den Schlüssel des Totaldefinition
    ''' </summary>
    ''' <value>Den Schlüssel als String (Maximal 50 Character)</value>
    ''' <returns>Den Schlüssel als String (Maximal 50 Character)</returns>
    ''' <remarks>
    ''' "1_17_1_5_888" to "1_17_1_3_889"
    ''' </remarks>
    <DisplayName("Key")> _
    <Description("Feld: elum_key. 1_17_1_5_888")> _
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)> _
    <EntityMemberMetadata(FieldName:="elum_key", MaxLength:=50, Usage:=Usage.None)> _
    <System.ComponentModel.DataAnnotations.Editable(True)> _
    <Browsable(True)> _
    Public ReadOnly Property Key() As String Implements ITotalDefinition.Key
        Get
            ' Read-only here. "" is the default handed to GetRowValue when the row has no value.
            Return GetRowValue(Of String)("Key", "")
        End Get
    End Property

    ''' <summary>
    ''' Liefert die Id der Linie im Design
    ''' </summary>
    ''' <value>Den Identifikator als Integer</value>
    ''' <returns>Den Identifikator als Integer</returns>
    ''' <remarks>888</remarks>
    <DisplayName("Laufnummer")> _
    <Description("Feld: elum_num. 888")> _
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)> _
    <EntityMemberMetadata(FieldName:="elum_num", Usage:=Usage.None, IsPrimaryKey:=True)> _
    <System.ComponentModel.DataAnnotations.Editable(True)> _
    <Browsable(True)> _
    Public ReadOnly Property Id() As Integer
        Get
            ' Primary key, defaulting to 0. FindById treats 0 or a negative number as no id at
            ' all.
            Return GetRowValue(Of Integer)("Id", 0)
        End Get
    End Property

    ''' <summary>
    ''' Liefert die Vtsnummer des Total
    ''' </summary>
    ''' <value>Die Vts Nummer als Integer</value>
    ''' <returns>Die Vts Nummer als Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("VTS-Nummer")> _
    <Description("Feld: elum_tit. 5")> _
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)> _
    <EntityMemberMetadata(FieldName:="elum_tit", IsUnique:=True, Usage:=Usage.None)> _
    <System.ComponentModel.DataAnnotations.Editable(True)> _
    <Browsable(True)> _
    Public Property DesignId() As Integer
        Get
            ' Part of the identity that Equals compares. TotalDefinitions.InsertItem overwrites it
            ' with the owning total's design id.
            Return GetRowValue(Of Integer)("DesignId", 0)
        End Get
        Set(ByVal value As Integer)
            SetRowValue(Of Integer)("DesignId", value)
        End Set
    End Property

    ''' <summary>
    ''' Liefert den Typ des Totals
    ''' </summary>
    ''' <value>Den Typ als Enum</value>
    ''' <returns>Den Typ als Enum</returns>
    ''' <remarks>normal = 1</remarks>
    <DisplayName("Total-Nr")> _
    <Description("Feld: elum_totnr. 104")> _
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)> _
    <EntityMemberMetadata(FieldName:="elum_totnr", IsUnique:=True, Usage:=Usage.None)> _
    <System.ComponentModel.DataAnnotations.Editable(True)> _
    <Browsable(True)> _
    Public Property Type() As TotalDefinitionType Implements ITotalDefinition.Type
        Get
            ' When the row holds no value, the default is TotalNormally.
            Return GetRowValue(Of TotalDefinitionType)("Type", TotalDefinitionType.TotalNormally)
        End Get
        Set(ByVal value As TotalDefinitionType)
            SetRowValue(Of TotalDefinitionType)("Type", value)
        End Set
    End Property

    ''' <summary>
    ''' Liefert die Id des Totals (DesignNodeId)
    ''' </summary>
    ''' <value>Die Id als String</value>
    ''' <returns>Die Id als String</returns>
    ''' <remarks>104</remarks>
    <DisplayName("Umlage")> _
    <Description("Feld: elum_uml. uml37")> _
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)> _
    <EntityMemberMetadata(FieldName:="elum_uml", MaxLength:=20, IsUnique:=True, Usage:=Usage.None)> _
    <System.ComponentModel.DataAnnotations.Editable(True)> _
    <Browsable(True)> _
    Public Property TotalId() As String
        Get
            ' Holds the Id of the total node inside the design. TotalNode matches this value
            ' together with DesignId.
            Return GetRowValue(Of String)("TotalId", "")
        End Get
        Set(ByVal value As String)
            SetRowValue("TotalId", value)
        End Set
    End Property

    ''' <summary>
    ''' Liefert die Id der Feld/Linie des Designs
    ''' </summary>
    ''' <value>Die Id als String</value>
    ''' <returns>Die Id als String</returns>
    ''' <remarks>104</remarks>
    <DisplayName("Konto")> _
    <Description("Feld: elum_kto. 5000")> _
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)> _
    <EntityMemberMetadata(FieldName:="elum_kto", MaxLength:=50, IsUnique:=True, Usage:=Usage.None)> _
    <System.ComponentModel.DataAnnotations.Editable(True)> _
    <Browsable(True)> _
    Public Property DesignNodeId() As String
        Get
            Return GetRowValue(Of String)("DesignNodeId", "")
        End Get
        Set(ByVal value As String)
            ' Changing the id empties the cached node, so the next DesignNode read resolves the
            ' new id.
            SetRowValue("DesignNodeId", value)
            ' The DesignNode setter calls this setter first and only then stores its own value in
            ' the field. If those two steps were swapped, the cleared cache would throw away the
            ' value just stored.
            _designNode = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Liefert den Typ der Berechnung
    ''' </summary>
    ''' <value>Der Typ als Enum</value>
    ''' <returns>Der Typ als Enum</returns>
    ''' <remarks>plus = 1</remarks>
    <DisplayName("Operator")> _
    <Description("Feld: elum_totnam. + -")> _
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)> _
    <EntityMemberMetadata(FieldName:="elum_totnam", MaxLength:=50, Usage:=Usage.None)> _
    <System.ComponentModel.DataAnnotations.Editable(True)> _
    <Browsable(True)> _
    Public Property [Operator]() As [Operator]
        Get
            ' Stored as text and mapped on each read and write. For example, "+" reads as Plus,
            ' and Minus is written as "-".
            Return ConvertTypeOfCalculation(GetRowValue(Of String)("Operator", ""))
        End Get
        Set(ByVal value As [Operator])
            SetRowValue(Of String)("Operator", ConvertTypeOfCalculation(value))
        End Set
    End Property

    <Browsable(False)> _
    <[ReadOnly](True)> _
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" + vbCrLf + "Please use the ""Manager"" property from now on!")> _
    Public Shadows ReadOnly Property Application() As Application Implements ITotalDefinition.Application
        Get
            Return MyBase.Manager
        End Get
    End Property

    <Browsable(True)> _
    <[ReadOnly](True)> _
    Public ReadOnly Property Myself() As TotalDefinition
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Neue Instanz
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Management Functions"

    Public ReadOnly Property Design() As Design
        Get
            Try
                ' Without a manager or a matching total node, there is nothing to resolve from, so
                ' the result is Nothing.
                If MyBase.Manager Is Nothing OrElse TotalNode Is Nothing Then
                    Return Nothing
                End If

                ' If the total node's own design already has DesignId, it is reused. Otherwise the
                ' design is looked up by DesignId in the manager's Designs.
                Return (If(TotalNode.Design.Id <> DesignId, _
                    TotalNode.Design.Manager.Designs.ItemById(DesignId), TotalNode.Design))
            Catch ex As Exception
                Throw
            End Try
        End Get
    End Property

    Public ReadOnly Property TotalNode() As DesignNode
        Get
            If MyBase.Manager Is Nothing Then
                Return Nothing
            Else
                ' Nothing is cached. Every read scans the manager's DesignNodes for the first node
                ' whose Id equals TotalId and whose DesignId matches this row's.
                Return MyBase.Manager.DesignNodes.FirstOrDefault(Function(itm) itm.Id = TotalId AndAlso itm.DesignId = DesignId)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Cache for the DesignNode getter. It is emptied whenever DesignNodeId changes.
    ''' </summary>
    Private _designNode As DesignNode

    Public Property DesignNode() As DesignNode
        Get
            ' Resolved lazily and only while a total node exists. A lookup that returns Nothing
            ' leaves the cache empty, so the next read tries again.
            If _designNode Is Nothing AndAlso TotalNode IsNot Nothing Then

                ' The total's orientation decides where DesignNodeId is looked up: a vertical
                ' total searches the design's rows, a horizontal one its columns. Any other
                ' orientation resolves to Nothing.
                Select Case TotalNode.Orientation
                    Case Orientation.Vertical
                        _designNode = TotalNode.Design.Rows.ItemById(DesignNodeId)
                    Case Orientation.Horizontal
                        _designNode = TotalNode.Design.Columns.ItemById(DesignNodeId)
                    Case Else
                        _designNode = Nothing
                End Select

            End If

            Return _designNode
        End Get
        Set(ByVal Value As DesignNode)
            ' The comparison uses DesignNode's = operator. When the node is unchanged, the setter
            ' exits before anything is written and raises no PropertyChanged.
            If Me.DesignNode = Value Then Exit Property

            If Value IsNot Nothing Then
                DesignNodeId = Value.Id
            Else
                ' Clearing the node stores an empty DesignNodeId.
                DesignNodeId = ""
            End If
            _designNode = Value
            OnPropertyChanged("DesignNode")
        End Set
    End Property

    Public ReadOnly Property OperatorShort() As String
        Get
            If Me.Operator = Ixtelix.Obolus.Api.Operator.Minus Then
                Return "-"
            ElseIf Me.Operator = Ixtelix.Obolus.Api.Operator.Plus Then
                Return "+"
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property DnId() As String
        Get
            ' Reads through DesignNode, so that node must resolve before this is called.
            Return DesignNode.Id
        End Get
    End Property

    Public ReadOnly Property DnName() As String
        Get
            ' Reads through DesignNode, so that node must resolve before this is called.
            Return DesignNode.Name
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' If the node cannot be resolved, the base text is returned instead.
        If DesignNode Is Nothing Then
            Return MyBase.ToString()
        End If

        Dim st As String = ""
        ' Plus gives "+ " and Minus gives "- " in front of the node text, so Plus with node text
        ' "5000" gives "+ 5000". None adds no prefix.
        Select Case [Operator]
            Case Ixtelix.Obolus.Api.Operator.Plus
                st = st & "+ "
            Case Ixtelix.Obolus.Api.Operator.Minus
                st = st & "- "
            Case Else
        End Select
        st = st & DesignNode.ToString()
        Return st
    End Function

    Protected Overrides Function DeleteReferenceData() As Boolean
        ' Nothing extra is deleted with this row, and the hook reports success.
        Return True
    End Function

    Protected Overrides Function SaveReferenceData() As Boolean
        ' Nothing extra is saved with this row, and the hook reports success.
        Return True
    End Function

    Protected Overrides Function Validating() As Boolean
        ' No field rules are checked, so every entry passes validation.
        Return True
    End Function

#End Region

#Region "- Operator -"

    ''' <summary>
    ''' Create a copy
    ''' </summary>
    ''' <returns>Copy Operator (not in manager)</returns>
    ''' <remarks></remarks>
    Public Function Copy() As TotalDefinition
        ' The copy is a new, unattached instance that receives every writable property of this
        ' one.
        Dim copyDefinition As TotalDefinition = New TotalDefinition
        copyDefinition.ApplyPropertiesFromView(Me)
        Return copyDefinition
    End Function

    Private Sub ApplyPropertiesFromView(ByVal sourceDefinition As TotalDefinition)
        If sourceDefinition Is Nothing Then
            Throw New ArgumentNullException("sourceDefinition")
        End If

        ' Equality compares values, not references. A source whose DesignId, Type, TotalId and
        ' DesignNodeId equal a new instance's defaults (0, TotalNormally, "", "") is rejected as
        ' well.
        If Me.Equals(sourceDefinition) Then
            Throw New ArgumentException("Die Quelldefinition und die Zieldefinition müssen unterschiedlich sein.", "sourceDefinition")
        End If

        ' Properties are read from the type's descriptor, not from the instance. Each writable
        ' one, such as DesignId, Type, TotalId, DesignNodeId, Operator and DesignNode, is read
        ' from the source and written to this instance.
        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(TotalDefinition))
        Dim property_ As PropertyDescriptor
        For Each property_ In properties
            If Not property_.IsReadOnly Then
                property_.SetValue(Me, property_.GetValue(sourceDefinition))
            End If
        Next

        Me.EndEdit() ' EndEdit ist notwendig, da Item hier von ausserhalb des Managers verändert wird
    End Sub

#End Region

#Region "Mappings"

    Private Shared Function ConvertTypeOfCalculation(ByVal value As [Operator]) As String
        ' Plus maps to "+" and Minus to "-". Every other value, including None, is written as "".
        Select Case value
            Case Ixtelix.Obolus.Api.Operator.Plus
                Return "+"
            Case Ixtelix.Obolus.Api.Operator.Minus
                Return "-"
        End Select
        Return ""
    End Function

    Private Shared Function ConvertTypeOfCalculation(ByVal value As String) As [Operator]
        ' The comparison is exact. Any text other than "+" or "-", including "" and Nothing, maps
        ' to None.
        Select Case value
            Case "+"
                Return Ixtelix.Obolus.Api.Operator.Plus
            Case "-"
                Return Ixtelix.Obolus.Api.Operator.Minus
        End Select

        Return Ixtelix.Obolus.Api.Operator.None
    End Function

#End Region

#Region "Equals, CompareTo, Hashcode"

    ''' <summary>
    ''' Compare to Object
    ''' </summary>
    ''' <param name="obj">Object {TotalDefinition}</param>
    ''' <returns>True when Equals</returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(obj As Object) As Boolean
        ' The runtime types must match exactly, so an instance of a derived type never equals a
        ' plain TotalDefinition.
        If obj Is Nothing OrElse Not Me.GetType.Equals(obj.GetType) Then
            Return False
        End If

        Dim d As TotalDefinition
        d = CType(obj, TotalDefinition)

        ' Only DesignId, Type, TotalId and DesignNodeId are compared. Two entries that differ only
        ' in Operator, Id or Key are equal.
        If Me.DesignId <> d.DesignId Then
            Return False
        End If
        If Me.Type <> d.Type Then
            Return False
        End If
        If Me.TotalId <> d.TotalId Then
            Return False
        End If
        If Me.DesignNodeId <> d.DesignNodeId Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="a">TotalDefinition</param>
    ''' <param name="b">TotalDefinition</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Overloads Function Equals(a As Object, b As Object) As Boolean
        ' Hides the shared Object.Equals. Unlike that method, two Nothing arguments give False
        ' here, and the check is delegated to the instance Equals.
        If b IsNot Nothing AndAlso
                           a IsNot Nothing AndAlso
                           a.GetType.Equals(b.GetType) Then
            Return CType(a, TotalDefinition).Equals(CType(b, TotalDefinition))
        End If

        Return False
    End Function

    Public Overrides Function GetHashCode() As Integer
        Dim s As String = ""

        ' Builds a text key from the resolved objects rather than from the raw columns. Design 5,
        ' TotalNormally, total node "uml37" and node "5000" give "00005TOTALNORMALLYUML375000".
        If Me.Design IsNot Nothing Then
            s = s & Design.Id.ToString("00000")
        End If

        s = s & Me.Type.ToString()

        If Me.TotalNode IsNot Nothing Then
            s = s & TotalNode.Id
        End If

        If Me.DesignNode IsNot Nothing Then
            s = s & DesignNode.Id
        End If

        ' Upper-casing makes ids that differ only in case produce the same hash.
        s = s.ToUpperInvariant()
        Return s.GetHashCode
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="a">TotalDefinition</param>
    ''' <param name="b">TotalDefinition</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Compare(a As TotalDefinition, b As TotalDefinition) As Integer
        ' Nothing sorts before any instance, and two Nothing values are equal.
        If a Is Nothing Then
            If b Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        ElseIf b Is Nothing Then
            Return 1
        End If

        ' Vergleich: Design
        Dim result As Integer = Ixtelix.Obolus.Api.Design.Compare(a.Design, b.Design)
        If result <> 0 Then Return result

        ' Vergleich: Type
        result = CType(a.Type, Integer).CompareTo(CType(b.Type, Integer))
        If result <> 0 Then Return result

        ' Vergleich: TotalNode
        result = Ixtelix.Obolus.Api.DesignNode.Compare(a.TotalNode, b.TotalNode)
        If result <> 0 Then Return result

        ' Vergleich: DesignNode
        result = Ixtelix.Obolus.Api.DesignNode.Compare(a.DesignNode, b.DesignNode)
        If result <> 0 Then Return result

        Return 0
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="objA">TotalDefinition</param>
    ''' <param name="objB">TotalDefinition</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator =(ByVal objA As TotalDefinition, ByVal objB As TotalDefinition) As [Boolean]
        ' Two Nothing operands are equal. A Nothing left operand against an instance is not.
        If objA Is Nothing Then
            Return objB Is Nothing
        End If
        Return objA.Equals(objB)
    End Operator


    ''' <summary>
    ''' </summary>
    ''' <param name="objA">TotalDefinition</param>
    ''' <param name="objB">TotalDefinition</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator <>(ByVal objA As TotalDefinition, ByVal objB As TotalDefinition) As [Boolean]
        ' The exact negation of =, including the Nothing cases.
        If objA Is Nothing Then
            Return objB IsNot Nothing
        End If
        Return Not objA.Equals(objB)
    End Operator

    ''' <summary>
    ''' </summary>
    ''' <param name="other">TotalDefinition</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CompareTo(ByVal other As TotalDefinition) As Integer Implements IComparable(Of TotalDefinition).CompareTo
        ' Delegates to Compare, so Nothing passed as other sorts before this instance.
        Return Compare(Me, other)
    End Function

#End Region

End Class

''' <summary>
''' Facade (ComVisible) für die TotalDefinition
''' </summary>
''' <remarks></remarks>
<ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)> _
<System.Runtime.InteropServices.Guid("3267B3A8-AD8C-4628-AE0B-2DB3FC7D07D5")> _
<System.Runtime.InteropServices.ComDefaultInterface(GetType(ITotalDefinitions))> _
<DisplayName("Umlagezuordnungen")> _
<Description("Tabelle: ext_lum. Leistungsumlagen (Kontos)")> _
<GridEditable(False)> _
<EntityClassMetadata( _
    TableName:="ext_lum", _
    DataTableName:="TotalDefinitions", _
    FilteringOnServer:=True, _
    ConflictOption:=ConflictOption.OverwriteChanges)> _
Public Class TotalDefinitions
    Inherits Table(Of TotalDefinition, Application)
    Implements ITotalDefinitions

    ''' <summary>
    ''' The total this set belongs to. It is set only by the constructor that takes a Total, and Add
    ''' and InsertItem read it.
    ''' </summary>
    Private _total As Total

    Friend Sub New(ByVal manager As Application)
        MyBase.New(manager)

    End Sub

    Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal filterExpression As String, ByVal sort As String)
        MyBase.New(manager, DirectCast(Nothing, Object()), filterExpression, sort)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
        MyBase.New(manager, DirectCast(Nothing, Object()), filterExpression, "")
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of TotalDefinition)), ByVal sort As String, ByVal sourceList As TotalDefinitions)
        MyBase.New(manager, getList, sort, DirectCast(sourceList, Global.Ixtelix.Data.DataTableObject(Of TotalDefinition)))
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of TotalDefinition)), ByVal sourceList As TotalDefinitions)
        MyBase.New(manager, getList, "", DirectCast(sourceList, Global.Ixtelix.Data.DataTableObject(Of TotalDefinition)))
    End Sub

    Friend Sub New(ByVal app As Application, ByVal total As Total)
        ' The filter restricts the load to this total's rows. Quotes in the id are doubled, and an
        ' id of Nothing becomes "". Design 5 with total "uml37" gives "([DesignId] = 5) AND
        ' ([TotalId] = 'uml37')".
        MyBase.New(app, String.Format("([DesignId] = {0}) AND ([TotalId] = '{1}')", total.Design.Id, If(total.Id, "").Replace("'", "''")), "")
        _total = total
    End Sub

#Region "- Properties -"

    ''' <summary>
    ''' Private, so this member is reachable only through ITotalDefinitions.
    ''' </summary>
    Private ReadOnly Property Item(ByVal index As Integer) As TotalDefinition Implements ITotalDefinitions.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property Count As Integer Implements ITotalDefinitions.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    <Browsable(False)> _
    <[ReadOnly](True)> _
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" + vbCrLf + "Please use the ""Manager"" property from now on!")> _
    Public Shadows ReadOnly Property Application() As Application Implements ITotalDefinitions.Application
        Get
            Return MyBase.Manager
        End Get
    End Property

#End Region

#Region "- Methods -"

    Private Sub _Add(totalDefinition As TotalDefinition) Implements ITotalDefinitions.Add
        MyBase.Add(totalDefinition)
    End Sub

    Private Sub _Remove(totalDefinition As TotalDefinition) Implements ITotalDefinitions.Remove
        MyBase.Remove(totalDefinition)
    End Sub

    Public Function ItemByPk(ByVal id As Integer) As TotalDefinition
        ' Matches on Id through the null-tolerant shared Equals. An empty set returns Nothing.
        Return If(MyBase.Count > 0, Me.Where(Function(itm) Equals(itm.Id, id)).FirstOrDefault(), Nothing)
    End Function

    Public Function ItemByUk(ByVal designId As Integer, ByVal type As TotalDefinitionType, ByVal totalId As String, ByVal designNodeId As String) As TotalDefinition
        ' And evaluates all four comparisons for every item. The first item on which all four
        ' agree is returned.
        Return If(MyBase.Count > 0, _
            Me.Where( _
            Function(itm) Equals(itm.DesignId, designId) _
                    And Equals(itm.Type, type) _
                    And Equals(itm.TotalId, totalId) _
                    And Equals(itm.DesignNodeId, designNodeId)
            ).FirstOrDefault(), Nothing)
    End Function

    Private Sub _Requery() Implements ITotalDefinitions.Requery
        MyBase.Requery()
    End Sub

    Private Function _Save() As Boolean Implements ITotalDefinitions.Save
        ' Passes False to the base Save and returns its result unchanged.
        Return MyBase.Save(False)
    End Function

    Private Function _GetEnumerator() As IEnumerator Implements ITotalDefinitions.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

    ''' <summary>
    ''' Fügt dem Total eine Linie oder ein Feld mit Operator hinzu
    ''' </summary>
    ''' <param name="node">Linie oder Feld (gleiche Orientierung wie das Total)</param>
    ''' <param name="sign">Operator</param>
    ''' <param name="type">Typ des Totals</param>
    Public Overloads Sub Add(ByVal node As DesignNode, ByVal sign As [Operator], ByVal type As TotalDefinitionType)
        ' Precondition: the set must have been built from a Total, because the checks below read
        ' _total.
        If node Is Nothing Then
            Throw New ArgumentException("Objekt muss instanziert sein!", "node")
        End If

        ' A total can only take nodes of its own orientation. For example, a vertical total takes
        ' rows, which is where DesignNode resolves them.
        If node.Orientation <> _total.Orientation Then
            Throw New ArgumentException("Node muss diselbe Orientierung aufweisen wie das Total!", "node")
        End If

        ' Compares the node with the total through DesignNode's = operator, so that a total cannot
        ' contain itself.
        If node = DirectCast(_total, DesignNode) Then
            Throw New ArgumentException("Sich selber kann der Definition nicht hinzugefügt werden!", "node")
        End If

        ' The initializer runs DesignNode, then Operator, then Type. Setting DesignNode also
        ' stores its Id in DesignNodeId, and TotalId and DesignId are added by InsertItem during
        ' the base Add.
        Dim definition As New TotalDefinition With {.DesignNode = node, .[Operator] = sign, .Type = type}
        definition.EndEdit()
        MyBase.Add(definition)
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TotalDefinition)
        ' If the set has an owning total, each inserted entry is forced onto that total's Id and
        ' design Id before the base inserts it. Sets without a total insert items as they are.
        If item IsNot Nothing AndAlso _total IsNot Nothing Then
            item.TotalId = _total.Id
            item.DesignId = _total.Design.Id
        End If

        MyBase.InsertItem(index, item)
    End Sub

#End Region

#Region "- Query-Properties -"

    ''' <summary>
    ''' Search by Id
    ''' </summary>
    ''' <param name="id">Id (TotalDefinition.Id)</param>
    ''' <returns>TotalDefinition (When exists)</returns>
    ''' <remarks>Null (Nothing) wenn nicht gefunden</remarks>
    Public ReadOnly Property ItemById(ByVal id As Integer) As TotalDefinition
        Get
            Return FindById(id)
        End Get
    End Property

    ''' <summary>
    ''' Search by Key
    ''' </summary>
    ''' <param name="key">Key (TotalDefinition.Key)</param>
    ''' <returns>TotalDefinition (When exists)</returns>
    ''' <remarks>Null (Nothing) wenn nicht gefunden</remarks>
    Public ReadOnly Property ItemByKey(ByVal key As String) As TotalDefinition Implements ITotalDefinitions.ItemByKey
        Get
            Return FindByKey(key)
        End Get
    End Property

#End Region

#Region "- Query-Functions -"

    Private Function FindById(ByVal id As Integer) As TotalDefinition
        ' Ids of 0 or less are treated as missing and return Nothing without scanning.
        If id <= 0 Then
            Return Nothing
        End If

        For Each itm As TotalDefinition In Me
            If itm.Id = id Then
                Return itm
            End If
        Next

        Return Nothing
    End Function

    Private Function FindByKey(ByVal key As String) As TotalDefinition
        ' Blank keys return Nothing. Otherwise the first item whose Key matches, ignoring case, is
        ' returned.
        If String.IsNullOrWhiteSpace(key) Then
            Return Nothing
        End If

        For Each itm As TotalDefinition In Me
            If itm.Key IsNot Nothing AndAlso itm.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return itm
            End If
        Next

        Return Nothing
    End Function

#End Region

End Class
