Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

''' <summary>
''' List of cost allocation sheet and budget templates from table def_vts, exposed to COM through
''' IBabs.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IBabs))>
<Guid("ED912D99-7099-418C-99FC-091B9046EDBF")>
<DisplayName("BAB/Budget-Vorlagen")>
<Description("Tabelle: def_vts")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="def_vts", DataTableName:="Babs", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Babs
Inherits Table(Of Bab, Application)
Implements IBabs

#Region "Constructors"
''' <summary>
''' Initializes a new instance from the <see cref="Babs" />-class.
''' </summary>
''' <param name="manager">The <see cref="Application" /> instance responsible for the current object.</param>
Friend Sub New(ByVal manager As Application)
    MyBase.New(manager)   'Load all Babs in the constructor automatically
End Sub '

''' <summary>
''' Initializes a new instance from the <see cref="Babs" />-class without loading the data.
''' </summary>
''' <param name="manager">The <see cref="Application" /> instance responsible for the current object.</param><param name="noLoadData">Not used.</param>
Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
    MyBase.New(manager, noLoadData)   'Do not Load Babs
End Sub '

Friend Sub New(ByVal manager As Application, ByVal filterExpression As String, ByVal sort As String)
    MyBase.New(manager, Nothing, filterExpression, sort)
End Sub

Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
    MyBase.New(manager, Nothing, filterExpression, "")
End Sub '

''' <summary>
''' Initializes a new instance from the <see cref="Babs" />-class.
''' </summary>
''' <param name="manager">The <see cref="Application" /> instance responsible for the current object.</param><param name="getList">Returns a list with objects which are combined into a list with the "AddRange" method.</param><param name="sort">Objects are sorted according to criteria.</param><param name="sourceList">The source list of the <see cref="Babs" /> object.</param>
Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of Bab)), ByVal sort As String, ByVal sourceList As Babs)
    MyBase.New(manager, getList, sort, sourceList)
End Sub '

Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of Bab)), ByVal sourceList As Babs)
    MyBase.New(manager, getList, "", sourceList)
End Sub '

''' <summary>
''' Restricts the list to one design and records that design as the parent. Design must not be
''' Nothing, because its Id is read here. For Id 7 the filter is "([DesignId] = 7)".
''' </summary>
Friend Sub New(ByVal manager As Application, ByVal design As Design)
    MyBase.New(manager, Nothing, "([DesignId] = " & design.Id & ")", "")
    SetParentObj(Of Design)("DesignIdObj", design)
End Sub '
#End Region '"Constructors"


''' <summary>
''' Set only by the design constructor, and read when items are inserted.
''' </summary>
Friend ReadOnly Property DesignIdObj As Design
    Get
        Return GetParentObj(Of Design)("DesignIdObj")
    End Get
End Property '

#Region "Explicit interface implementations (IBabs)"

#Disable Warning BC40051 ' Expose only types that are in the signature of a member
''' <summary>
''' The index goes straight to the underlying list, so an out-of-range index throws there.
''' </summary>
Private ReadOnly Property IBabs_Item(index As Integer) As Bab Implements IBabs.Item
    Get
        Return Me.Items.Item(index)
    End Get
End Property '
#Enable Warning BC40051 ' Expose only types that are in the signature of a member

Private ReadOnly Property IBabs_Count As Integer Implements IBabs.Count
    Get
        Return Me.Items.Count
    End Get
End Property

''' <summary>
''' Gets the <see cref="Ixtelix.Obolus.Dal.Application" /> instance responsible for the current object.
''' </summary>
''' <value>The <see cref="Ixtelix.Obolus.Dal.Application" /> instance responsible for the current object.</value>
<Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!")>
<Browsable(False)>
<[ReadOnly](True)>
Public ReadOnly Property Application As Application Implements IBabs.Application
    Get
        Return Manager
    End Get
End Property '

Private Sub IBabs_Add(ByVal bab As Bab) Implements IBabs.Add
    MyBase.Add(bab)
End Sub '

Private Sub IBabs_Remove(ByVal bab As Bab) Implements IBabs.Remove
    ' Whether the item was present is not reported to the COM caller.
    DirectCast(Me, System.Collections.ObjectModel.Collection(Of Bab)).Remove(bab)
End Sub '

Public Function ItemByPk(ByVal id As Integer) As Bab Implements IBabs.ItemByPk
    ' An empty list returns Nothing without running the query.
    If Count <= 0 Then
        Return Nothing
    End If
    Return (From itm In Me Where Object.Equals(itm.Id, id)).FirstOrDefault
End Function '

Public Function ItemByUk(ByVal id As Integer) As Bab Implements IBabs.ItemByUk
    If Count <= 0 Then
        Return Nothing
    End If
    Return (From itm In Me Where Object.Equals(itm.Id, id)).FirstOrDefault
End Function '

Private Sub IBabs_Requery() Implements IBabs.Requery
    MyBase.Requery()
End Sub '

Private Function IBabs_Save() As Boolean Implements IBabs.Save
    Return MyBase.Save(False)
End Function '

''' <summary>
''' Lets COM clients enumerate the items with For Each.
''' </summary>
Private Function IBabs_GetEnumerator() As IEnumerator Implements IBabs.GetEnumerator
    Return Items.GetEnumerator
End Function '
#End Region '"Explicit interface implementations (IBabs)"

#Region "Overrides"
''' <summary>
''' In a design-scoped list, every inserted item takes the design's Id first, so items added here
''' always belong to that design. A Nothing item is passed on unchanged.
''' </summary>
Protected Overrides Sub InsertItemCore(ByVal index As Integer, ByVal item As Bab)
    If (Not item Is Nothing) Then
        If (Not DesignIdObj Is Nothing) Then
            item.DesignId = DesignIdObj.Id
        End If
    End If
    MyBase.InsertItemCore(index, item)
End Sub '

#End Region

Public ReadOnly Property ItemByKey(ByVal key As String) As Bab Implements IBabs.ItemByKey
    Get
        Return FindByKey(key)
    End Get
End Property '


Public ReadOnly Property ItemById(ByVal id As Integer) As Bab Implements IBabs.ItemById
    Get
        Return FindById(id)
    End Get
End Property


''' <summary>
''' Empty or whitespace names return Nothing. Matching is ordinal and ignores case, items without a
''' name are skipped, and the first match wins when names repeat.
''' </summary>
Public Function FindByName(ByVal name As String) As Bab Implements IBabs.FindByName
    If String.IsNullOrWhiteSpace(name) Then Return Nothing

    For Each itm As Bab In Items
        If (Not itm.Name Is Nothing) Then
            If (itm.Name.Equals(name, StringComparison.OrdinalIgnoreCase)) Then
                Return itm
            End If
        End If
    Next
    Return Nothing
End Function '

''' <summary>
''' Returns the first item with a matching Id, or Nothing when no item matches.
''' </summary>
Public Function FindById(ByVal id As Integer) As Bab Implements IBabs.FindById
    For Each itm As Bab In Items
        If (itm.Id = id) Then
            Return itm
        End If
    Next
    Return Nothing
End Function '

''' <summary>
''' Same rules as FindByName, applied to Key.
''' </summary>
Private Function FindByKey(ByVal key As String) As Bab
    If String.IsNullOrWhiteSpace(key) Then Return Nothing

    For Each itm As Bab In Items
        If (Not itm.Key Is Nothing) Then
            If (itm.Key.Equals(key, StringComparison.OrdinalIgnoreCase)) Then
                Return itm
            End If
        End If
    Next
    Return Nothing
End Function '

End Class '
