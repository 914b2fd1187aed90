Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Linq
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Klasse zum verwalten und instanziieren von "DesignNodes" - Elementen.
''' </summary>
<Guid("FDC0858F-6ACD-4774-8509-B728BB1F1CAB"), ComVisible(True), ClassInterface(ClassInterfaceType.None), ComDefaultInterface(GetType(IDesignNodes)), DisplayName("Design"), Description("Tabelle: kos_grp")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="kos_grp", DataTableName:="DesignNodes", ConflictOption:=System.Data.ConflictOption.OverwriteChanges, FilteringOnServer:=True, DefaultSort:="Order")>
Public Class DesignNodes
  Inherits Table(Of DesignNode, Application)
  Implements IDesignNodes

  Friend Sub New(manager As Application)
    MyBase.New(manager)
  End Sub

  Friend Sub New(manager As Application, noLoadData As Boolean)
    MyBase.New(manager, noLoadData)
  End Sub

  Friend Sub New(manager As Application, filterExpression As String, sort As String)
    MyBase.New(manager, Nothing, filterExpression, sort)
  End Sub

  Friend Sub New(manager As Application, filterExpression As String)
    MyBase.New(manager, Nothing, filterExpression, "Order")
  End Sub

  Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of DesignNode)), sort As String, sourceList As DesignNodes)
    MyBase.New(manager, getList, sort, sourceList)
  End Sub

  Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of DesignNode)), sourceList As DesignNodes)
    MyBase.New(manager, getList, "Order", sourceList)
  End Sub

  Friend Sub New(manager As Application, design As Design)
    ' Loads only the nodes of this design. The design is stored as parent afterwards, so
    ' DesignIdObj and later insertions refer to it.
    MyBase.New(manager, Nothing, "([DesignId] = " & design.Id & ")", "Order")
    SetParentObj(Of Design)("DesignIdObj", design)
  End Sub

  ''' <summary>
  ''' Gibt das übergeordnete Objekt vom Typ "Design" zurück.
  ''' </summary>
  Friend ReadOnly Property DesignIdObj As Design
    Get
      Return GetParentObj(Of Design)("DesignIdObj")
    End Get
  End Property

  ''' <summary>
  ''' These explicit interface members forward to the base list so COM clients reach the same
  ''' items and count.
  ''' </summary>
  Private ReadOnly Property IDesignNodes_Item(index As Integer) As DesignNode Implements IDesignNodes.Item
    Get
      Return MyBase.Item(index)
    End Get
  End Property

  Private ReadOnly Property IDesignNodes_Count As Integer Implements IDesignNodes.Count
    Get
      Return MyBase.Count
    End Get
  End Property

  ''' <summary>
  ''' Use the "Manager" property instead!
  ''' </summary>
  <System.Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!")>
  <System.ComponentModel.ReadOnly(True), System.ComponentModel.Browsable(False)>
  Public Shadows ReadOnly Property Application As Application Implements IDesignNodes.Application
    Get
      ' Kept for the COM interface; it returns the same object as Manager.
      Return MyBase.Manager
    End Get
  End Property

#Region "IDesignNodes/DesignNodes"

  Private Sub IDesignNodes_Add(designNode As DesignNode) Implements IDesignNodes.Add
    ' COM clients go through the public Add, with its checks and node setup, as in Designs.
    Me.Add(designNode)
  End Sub

  Private Sub IDesignNodes_Remove(designNode As DesignNode) Implements IDesignNodes.Remove
    MyBase.Remove(designNode)
  End Sub

  Public Shadows Function ItemByPk(id As String) As DesignNode Implements IDesignNodes.ItemByPk
    If MyBase.Count <= 0 Then Return Nothing
    ' Exact, case-sensitive match on Id, unlike ItemById, which ignores case. An empty list
    ' returns Nothing without scanning.
    Return Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault()
  End Function

  Public Shadows Function ItemByUk(id As String, type As DesignNodeTypes, designId As Integer) As DesignNode Implements IDesignNodes.ItemByUk
    If MyBase.Count <= 0 Then Return Nothing
    ' A node matches only when id, type and design id all equal the arguments. The first such
    ' node in list order is returned.
    Return Me.Where(Function(itm) Object.Equals(itm.Id, id) And Object.Equals(itm.Type, type) And Object.Equals(itm.DesignId, designId)).FirstOrDefault()
  End Function

  Private Sub IDesignNodes_Requery() Implements IDesignNodes.Requery
    MyBase.Requery()
  End Sub

  Private Function IDesignNodes_Save() As Boolean Implements IDesignNodes.Save
    Return MyBase.Save(False)
  End Function

  Private Function IDesignNodes_GetEnumerator() As IEnumerator Implements IDesignNodes.GetEnumerator
    Return MyBase.GetEnumerator
  End Function

  Protected Overrides Sub InsertItemCore(index As Integer, item As DesignNode)
    ' Every inserted node is stamped with the parent design's id, so a node inserted into a list
    ' bound to a design ends up in that design.
    If item IsNot Nothing AndAlso DesignIdObj IsNot Nothing Then
      item.DesignId = DesignIdObj.Id
    End If
    MyBase.InsertItemCore(index, item)
  End Sub

#End Region

#Region "alt"

  ''' <summary>
  ''' This is the node type that may not sit beside a group under the same parent; Add enforces
  ''' the rule.
  ''' </summary>
  Private Const CheckNodeTypes As DesignNodeTypes = DesignNodeTypes.Account

  ''' <summary>
  ''' Hidden to avoid ambiguity with list
  ''' </summary>
  ''' <param name="app"></param>
  ''' <param name="design"></param>
  ''' <param name="parentNode"></param>
  ''' <param name="filterExpression"></param>
  ''' <param name="view"></param>
  ''' <param name="hiddenInVisibleNodes"></param>
  Friend Sub New(app As Application, design As Design, parentNode As DesignNode, filterExpression As String, view As DesignView, hiddenInVisibleNodes As Boolean)
    ' The design clause ends in "AND ", so filterExpression must be a complete, non-empty filter
    ' expression. An empty sort is passed here, unlike the "Order" default used by the other
    ' constructors.
    MyBase.New(app, String.Format("([DesignId] = {0}) AND ", design.Id) & filterExpression, "")
    SetParentObj(Of Design)("DesignIdObj", design)
    Me._parentNode = parentNode
    Me._view = view
    Me._hiddenInVisibleNodes = hiddenInVisibleNodes
    SetViewAndParentNode()
  End Sub

  ''' <summary>
  ''' Filtert die Design-Elemente-Liste! Das Filtern bezieht sich immer auf das übergeordnete "Design"-Element und das übergebene Filter-Kriterium.
  ''' </summary>
  ''' <param name="app"><see cref="Application"/> Application</param>
  ''' <param name="design"><see cref="Design"/> Object</param>
  ''' <param name="filterExpression">Ausdruck für den Filter</param>
  Friend Sub New(app As Application, design As Design, parentNode As DesignNode, filterExpression As String)
    MyBase.New(app, String.Format("([DesignId] = {0}) AND ", design.Id) & filterExpression, "")
    SetParentObj(Of Design)("DesignIdObj", design)
    Me._parentNode = parentNode
    SetViewAndParentNode()
  End Sub

  ''' <summary>
  ''' Hidden to avoid ambiguity with list
  ''' </summary>
  ''' <param name="app"></param>
  ''' <param name="design"></param>
  ''' <param name="filterExpression"></param>
  ''' <param name="view"></param>
  ''' <param name="hiddenInVisibleNodes"></param>
  Friend Sub New(app As Application, design As Design, filterExpression As String, view As DesignView, hiddenInVisibleNodes As Boolean)
    MyBase.New(app, String.Format("([DesignId] = {0}) AND ", design.Id) & filterExpression, "")
    SetParentObj(Of Design)("DesignIdObj", design)
    Me._view = view
    Me._hiddenInVisibleNodes = hiddenInVisibleNodes
    SetViewAndParentNode()
  End Sub

  ''' <summary>
  ''' Filtert die Design-Elemente-Liste! Das Filtern bezieht sich immer auf das übergeordnete "Design"-Element und das übergebene Filter-Kriterium.
  ''' </summary>
  ''' <param name="app"><see cref="Application"/> Application</param>
  ''' <param name="design"><see cref="Design"/> Object</param>
  ''' <param name="filterExpression">Ausdruck für den Filter</param>
  Friend Sub New(app As Application, design As Design, filterExpression As String)
    MyBase.New(app, String.Format("([DesignId] = {0}) AND ", design.Id) & filterExpression, "")
    SetParentObj(Of Design)("DesignIdObj", design)
  End Sub

  ''' <summary>
  ''' Hidden to avoid ambiguity with list
  ''' </summary>
  ''' <param name="app"></param>
  ''' <param name="design"></param>
  ''' <param name="parentNode"></param>
  ''' <param name="list"></param>
  ''' <param name="view"></param>
  ''' <param name="hiddenInVisibleNodes"></param>
  Friend Sub New(app As Application, design As Design, parentNode As DesignNode, list As IEnumerable(Of DesignNode), view As DesignView, hiddenInVisibleNodes As Boolean)
    MyBase.New(app, list)
    SetParentObj(Of Design)("DesignIdObj", design)
    Me._parentNode = parentNode
    Me._view = view
    Me._hiddenInVisibleNodes = hiddenInVisibleNodes
    SetViewAndParentNode()
  End Sub

  ''' <summary>
  ''' Filtert die Design-Elemente-Liste! Das Filtern bezieht sich immer auf das übergeordnete "Design"-Element und das übergebene Filter-Kriterium.
  ''' </summary>
  ''' <param name="app"><see cref="Application"/> Application</param>
  ''' <param name="design"><see cref="Design"/> Object</param>
  ''' <param name="parentNode"><see cref="DesignNode"/> Object</param>
  ''' <param name="list">DesignNodes-Liste</param>
  Friend Sub New(app As Application, design As Design, parentNode As DesignNode, list As IEnumerable(Of DesignNode))
    MyBase.New(app, list)
    SetParentObj(Of Design)("DesignIdObj", design)
    Me._parentNode = parentNode
    SetViewAndParentNode()
  End Sub

  ''' <summary>
  ''' Hidden to avoid ambiguity with list
  ''' </summary>
  ''' <param name="app"></param>
  ''' <param name="design"></param>
  ''' <param name="list"></param>
  ''' <param name="view"></param>
  ''' <param name="hiddenInVisibleNodes"></param>
  Friend Sub New(app As Application, design As Design, list As IEnumerable(Of DesignNode), view As DesignView, hiddenInVisibleNodes As Boolean)
    MyBase.New(app, list)
    SetParentObj(Of Design)("DesignIdObj", design)
    Me._view = view
    Me._hiddenInVisibleNodes = hiddenInVisibleNodes
    SetViewAndParentNode()
  End Sub

  ''' <summary>
  ''' Filtert die Design-Elemente-Liste! Das Filtern bezieht sich immer auf das übergeordnete "Design"-Element und das übergebene Filter-Kriterium.
  ''' </summary>
  ''' <param name="app"><see cref="Application"/> Application</param>
  ''' <param name="design"><see cref="Design"/> Object</param>
  ''' <param name="list">DesignNodes-Liste</param>
  Friend Sub New(app As Application, design As Design, list As IEnumerable(Of DesignNode))
    MyBase.New(app, list)
    SetParentObj(Of Design)("DesignIdObj", design)
  End Sub


  ''' <summary>
  ''' Übergeordnetes "DesignNode" - Element.
  ''' </summary>
  ''' <remarks>Kann "Nothing" bzw. "null" sein, wenn das Objekt das "Root"-Element ist.</remarks>
  Private _parentNode As DesignNode

  ''' <summary>
  ''' Ruft das <see cref=" DesignNode"> ab, das den angegebenen Suchbegriff bei dem Parameter "Id" enthält.
  ''' </summary>
  ''' <param name="key">Der Wert "Key" des <see cref=" DesignNodes"> Objekts translation</param>
  Public ReadOnly Property ItemByKey(key As String) As DesignNode Implements IDesignNodes.ItemByKey
    Get
      Return FindByKey(key)
    End Get
  End Property

  ''' <summary>
  ''' Ruft das <see cref=" DesignNode"> ab, das den angegebenen Suchbegriff bei dem Parameter "Id" enthält.
  ''' </summary>
  ''' <param name="id">Die <see cref=" DesignNodes"> ID des DesignNode-Objekts 
  '''</param>
  Public ReadOnly Property ItemById(id As String) As DesignNode Implements IDesignNodes.ItemById
    Get
      Return FindById(id)
    End Get
  End Property

  ''' <summary>
  ''' Ruft das <see cref=" DesignNode"> ab, das den angegebenen Suchbegriff bei dem Parameter "Id" enthält.
  ''' </summary>
  ''' <param name="id">Die <see cref=" DesignNodes"> ID des DesignNode-Objekts</param>
  Public ReadOnly Property ItemByIdAndOrientation(id As String, orientation As Orientation) As DesignNode
    Get
      Return FindByIdAndOrientation(id, orientation)
    End Get
  End Property

  ''' <summary>
  ''' Fügt eine neue <see cref=" DesignNode" in die Liste ein./>
  ''' </summary>
  ''' <param name="newNode">Zu übertragendes Element.</param>
  ''' <remarks>Über diese Funktion kann auch eine neue Übersetzung (mit der ID des <see cref=" ConvertItem"> ) 
  ''' (bei Element mit "Key = xxxxxx-xxxx-xxxx-xxxxxxxxxxxxxxxxxxxxxx" ) in der AZW erfasst werden!</remarks>
  ''' <exception cref="ArgumentException">Argument Verzeichnfisarameter may not be a null or empty string.</exception>
  Public Sub Add2(newNode As Object) Implements IDesignNodes.Add2
    If newNode Is Nothing Then Throw New ArgumentException("Objekt muss instanziert sein!", "newNode")

    Dim node As DesignNode
    ' Only an object of exactly PFType is accepted; a derived type fails this test and is
    ' rejected.
    If newNode.GetType Is GetType(PFType) Then
      node = New DesignNode(CType(newNode, PFType))
    Else
      Throw New ArgumentException("Das übergebene Objekt kann nicht als Node hinzugefügt werden!", "newNode")
    End If

    Add(node)
    node.EndEdit()
  End Sub

  Public Shadows Sub Add(designNode As DesignNode)
    If designNode Is Nothing Then Throw New ArgumentException("Objekt muss instanziert sein!", "designNode")

    ' Only the exact lower-case ids "ver" and "hor" may be added without a parent node. Every
    ' other node needs a parent of type Group.
    If Not (designNode.Id = "ver" Or designNode.Id = "hor") Then
      If _parentNode Is Nothing Then Throw New InvalidOperationException("""ParentNode"" ist nicht instanziert, anfügen eines neuen Nodes nicht möglich!")
      If _parentNode.Type <> DesignNodeTypes.Group Then Throw New InvalidOperationException("Es können nur bei Nodes vom Typ ""Group"" neue Nodes der Node-Liste hinzugefügt werden!")
    End If

    ' These checks come after the parent checks, so a node with an empty id and no parent node
    ' reports the missing parent first.
    If designNode.Id Is Nothing OrElse String.IsNullOrEmpty(designNode.Id) Then Throw New ArgumentException("Die ""Id"" des Objekts darf nicht leer sein!", "designNode")
    If designNode.Name Is Nothing OrElse String.IsNullOrEmpty(designNode.Name) Then Throw New ArgumentException("Der ""Name"" des Objekts darf nicht leer sein!", "designNode")
    If designNode.Type = DesignNodeTypes.None Then Throw New ArgumentException("Der ""Type"" des Objekts muss gesetzt sein!", "designNode")
    If designNode.SubType = DesignNodeSubTypes.None Then Throw New ArgumentException("Der ""SubType"" des Objekts muss gesetzt sein!", "designNode")

    ' Below a real group a parent holds either accounts or groups, never both. The axis roots
    ' "HOR" and "VER" are exempt and are compared case-insensitively here. The check runs before
    ' any field is set or the node is added, so a rejected node leaves the list unchanged.
    If _parentNode IsNot Nothing AndAlso (_parentNode.Id.ToUpperInvariant() <> "HOR" And _parentNode.Id.ToUpperInvariant() <> "VER") Then
      If designNode.CheckOfTypes(CheckNodeTypes) AndAlso _parentNode.Nodes.FilterByType(_parentNode.Orientation, DesignNodeTypes.Group).Count > 0 Then
        Throw New InvalidOperationException("Wenn schon eine Gruppe vorhanden ist, darf kein Konto hinzugefügt werden.")
      ElseIf designNode.CheckOfTypes(DesignNodeTypes.Group) AndAlso _parentNode.Nodes.FilterByType(_parentNode.Orientation, DesignNodeTypes.Account).Count > 0 Then
        Throw New InvalidOperationException("Wenn schon ein Konto vorhanden ist, darf keine Gruppe hinzugefügt werden.")
      End If
    End If

    With designNode
      If DesignIdObj IsNot Nothing Then
        .DesignId = DesignIdObj.Id
      End If

      If _parentNode Is Nothing Then
        .ParentId = "0"
        If designNode.Id = "ver" Then
          .Orientation = Orientation.Vertical
        ElseIf designNode.Id = "hor" Then
          .Orientation = Orientation.Horizontal
        Else
          .Orientation = Orientation.None
        End If
        .Level = 1
        ' A root node's order counts every node of the design, not only its siblings. With three
        ' nodes already in the design the new root gets 1004. This line needs DesignIdObj to be
        ' set, otherwise it throws.
        .Order = 1000 + DesignIdObj.Nodes.Count + 1
      Else
        .ParentId = _parentNode.Id
        .Orientation = _parentNode.Orientation
        .Level = _parentNode.Level + 1
        ' A child's order is its level times 1000 plus the parent's current child count plus
        ' one. A third-level node added to a parent with four children gets 3005. Orders of one
        ' level stay in their own thousand band while a parent has fewer than 999 children.
        .Order = (.Level * 1000) + _parentNode.Nodes.Count + 1
      End If
    End With

    MyBase.Add(designNode)
    ' EndEdit commits the node only after it is in the list.
    designNode.EndEdit()
  End Sub

  ''' <summary>
  ''' Fügt ein neues <see cref=" DesignNode" in die Liste ein./>
  ''' </summary>
  Public Shadows Function AddNew() As DesignNode Implements IDesignNodes.AddNew
    Return MyBase.AddNew
  End Function

  ''' <summary>
  ''' Refreshes the DesignNodes data.
  ''' </summary>
  Public Overloads Sub Refresh() Implements IDesignNodes.Refresh
    MyBase.Refresh()
  End Sub

  Protected Overrides Function AddNewCore() As Object
    Dim node As DesignNode = DirectCast(MyBase.AddNewCore, DesignNode)
    With node
      ' Requires DesignIdObj to be set. The placement rules mirror Add, so change both together
      ' to keep level and order consistent.
      .DesignId = DesignIdObj.Id

      If _parentNode Is Nothing Then
        .ParentId = "0"
        If node.Id = "ver" Then
          .Orientation = Orientation.Vertical
        ElseIf node.Id = "hor" Then
          .Orientation = Orientation.Horizontal
        Else
          .Orientation = Orientation.None
        End If
        .Level = 1
        .Order = 1000 + DesignIdObj.Nodes.Count + 1
      Else
        .ParentId = _parentNode.Id
        .Orientation = _parentNode.Orientation
        .Level = _parentNode.Level + 1
        .Order = (.Level * 1000) + _parentNode.Nodes.Count + 1
      End If
    End With
    Return node
  End Function

  Public Shadows Function FindByName(name As String) As DesignNode Implements IDesignNodes.FindByName
    ' Empty or whitespace-only names return Nothing without scanning. Names compare ordinal and
    ' case-insensitive, and the first match wins.
    If String.IsNullOrWhiteSpace(name) Then Return Nothing

    For Each item As DesignNode In Me
      If item.Name IsNot Nothing AndAlso item.Name.Equals(name, StringComparison.OrdinalIgnoreCase) Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  Private Shadows Function FindByKey(key As String) As DesignNode
    If String.IsNullOrWhiteSpace(key) Then Return Nothing

    For Each item As DesignNode In Me
      If item.Key IsNot Nothing AndAlso item.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  Private Shadows Function FindById(id As String) As DesignNode
    If String.IsNullOrWhiteSpace(id) Then Return Nothing

    For Each item As DesignNode In Me
      ' Ids compare case-insensitively under the invariant culture, while names and keys use
      ' ordinal comparison.
      If item.Id IsNot Nothing AndAlso item.Id.Equals(id, StringComparison.InvariantCultureIgnoreCase) Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  Friend Shadows Function FindByIdAndOrientation(id As String, orientation As Orientation) As DesignNode
    If String.IsNullOrWhiteSpace(id) Then Return Nothing

    For Each item As DesignNode In Me
      If item.Id IsNot Nothing AndAlso (item.Id.Equals(id, StringComparison.InvariantCultureIgnoreCase) And item.Orientation = orientation) Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  Public Function FindByIdPartAndOrientation(id As String, orientation As Orientation) As DesignNode
    If String.IsNullOrWhiteSpace(id) Then Return Nothing

    For Each item As DesignNode In Me
      ' This is a prefix match. The first node in list order whose id starts with the argument
      ' and lies on the given axis wins, so "4" can return "400" or "4100" depending on order.
      If item.Id IsNot Nothing AndAlso (item.Id.StartsWith(id, StringComparison.InvariantCultureIgnoreCase) And item.Orientation = orientation) Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  Private _view As DesignView

  Private _hiddenInVisibleNodes As Boolean = False

  Private Sub SetViewAndParentNode()
    If Me IsNot Nothing Then
      For Each item As DesignNode In Me
        item.SetView(_view, _hiddenInVisibleNodes)
      Next
    End If
  End Sub

  ''' <summary>
  ''' Gibt eine Instanz von <see cref="DesignNodes"/> als Rückgabewert zurück, die auf die übergebenen Kriterien gefiltert wurde.
  ''' </summary>
  ''' <param name="orientation"><see cref="Orientation"/> Object</param>
  ''' <param name="nodeType">Design-Element</param>
  Public Function FilterByType(orientation As Orientation, nodeType As DesignNodeTypes) As DesignNodes Implements IDesignNodes.FilterByType
    ' For None this returns Nothing rather than an empty list, so callers must test the result
    ' before using Count. A flag combination yields one "Type = ..." term per flag, joined by
    ' OR. With Vertical the filter reads "(Orientation = 'v') AND (Type = a OR Type = b)", and
    ' Orientation.None adds no orientation condition.
    If nodeType = DesignNodeTypes.None Then Return Nothing

    'Typen kommasepariert in ein Array
    Dim temp() As String = nodeType.ToString().Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
    Dim type As DesignNodeTypes
    Dim fo As String = ""
    Dim ft As String = ""
    Select Case orientation
        Case Orientation.Vertical
          fo = "(Orientation = 'v')"
        Case Orientation.Horizontal
          fo = "(Orientation = 'h')"
    End Select
    For Each t As String In temp
      If Not System.Enum.TryParse(t, True, type) Then
        ' A name that does not parse back into DesignNodeTypes aborts the whole filter instead
        ' of being skipped.
        Throw New InvalidOperationException("Type konnte nicht konvertiert werden!")
      End If

      If Not String.IsNullOrWhiteSpace(ft) Then ft = ft & " OR "
      ft = ft & "Type = " & DesignNode.ConvertType(type).ToString()
    Next
    If Not String.IsNullOrWhiteSpace(fo) Then ft = fo & " AND (" & ft & ")" Else ft = "(" & ft & ")"

    If _view Is Nothing Then
      If _parentNode Is Nothing Then
        Return New DesignNodes(Me.Manager, DesignIdObj, ft)
      Else
        ' Restricts the result to direct children of the parent node. Single quotes in the id
        ' are doubled so the id stays one string literal in the filter expression.
        ft = "(ParentId = '" & If(_parentNode.Id, "").Replace("'", "''") & "') AND " & ft
        Return New DesignNodes(Me.Manager, DesignIdObj, _parentNode, ft)
      End If
    End If

    ' With a view set, the nodes are first loaded with hidden nodes included. They are then
    ' copied into a second list that keeps only visible nodes.
    Dim nodes As DesignNodes
    If _parentNode Is Nothing Then
      nodes = New DesignNodes(Me.Manager, DesignIdObj, ft, _view, True)
    Else
      ft = "(ParentId = '" & If(_parentNode.Id, "").Replace("'", "''") & "') AND " & ft
      nodes = New DesignNodes(Me.Manager, DesignIdObj, _parentNode, ft, _view, True)
    End If

    'rausfiltern der hiddenNodes
    Return New DesignNodes(Me.Manager, DesignIdObj, nodes.Where(Function(nod) nod.Visible).Select(Function(nod) nod), _view, True)
  End Function

  Public Function FilterById(ParamArray ids As String()) As DesignNodes Implements IDesignNodes.FilterById
    ' Passing no ids gives Nothing, not an empty list. No entry in ids may be Nothing, because
    ' IsInArray calls Equals on each entry.
    If ids Is Nothing OrElse ids.Length = 0 Then Return Nothing

    Dim list As New List(Of DesignNode)
    For Each item As DesignNode In Me
      If IsInArray(ids, item.Id) Then
        list.Add(item)
      End If
    Next
    ' The result holds the same node objects but has no parent node or view. Add on it therefore
    ' accepts only the axis roots.
    Return New DesignNodes(Me.Manager, DesignIdObj, list)
  End Function

  Private Shared Function IsInArray(ids As String(), id As String) As Boolean
    If ids Is Nothing OrElse ids.Length = 0 Then Return False
    For Each entry As String In ids
      If entry.Equals(id, StringComparison.OrdinalIgnoreCase) Then Return True
    Next
    Return False
  End Function

  Private Function GetNextPosition() As Integer
    If Me.DataTable Is Nothing Then Throw New InvalidOperationException("DataTable Objekt nicht instanziert! Bestimmen der nächsten Position nicht möglich.")
    If Me.DataTable.Rows.Count <= 0 Then Return 1

    Dim position As Integer = Me.DataTable.Rows.Cast(Of Object).Max(Function(r) CInt(CType(r, DataRow)("Position")))
    position = position + 1
    Return position
  End Function

  Protected Overrides Sub InsertItem(index As Integer, item As DesignNode)
    ' The list's view is applied before insertion so the new node's visibility matches the rest
    ' of the list.
    item.SetView(_view, _hiddenInVisibleNodes)
    ' A position of zero or less is replaced by the highest "Position" in the data table plus
    ' one. Rows holding 1, 2 and 5 give 6, and an empty table gives 1.
    If item.Position <= 0 Then item.Position = GetNextPosition()
    MyBase.InsertItem(index, item)
  End Sub

#End Region

End Class
