Imports Ixtelix.Data
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' 
''' </summary>
''' <DomId>fa8b6d1c-3071-4ff0-9227-e9ae82bd9026</DomId>
<Description("Tabelle: kos_gra")> _
<DisplayName("Ansicht BAB")> _
<GridEditable(False)> _
<EntityClassMetadata(TableName:="kos_gra", _
                     DataTableName:="DesignViews", _
                     ConflictOption:=ConflictOption.OverwriteChanges, _
                     FilteringOnServer:=True)> _
<ComDefaultInterface(GetType(IDesignViews))> _
<ComVisible(True)> _
<Guid("FC922158-8C7C-4A13-96AE-3EA8B635E7DD")> _
<ClassInterface(ClassInterfaceType.None)> _
Public Class DesignViews
    Inherits Dal.Table(Of DesignView, Application)
    Implements IDesignViews

#Region "Constructors"

    ''' <summary>
    ''' Forwards to the base table; unlike the business-year list, these overloads default to an
    ''' empty sort string.
    ''' </summary>
    Friend Sub New(ByVal manager As Application)
        MyBase.New(manager)
        'NOP
    End Sub

    Friend Sub New(ByVal manager As Application, _
                   ByVal noLoadData As Boolean)
        MyBase.New(manager, _
                   noLoadData)
        'NOP
    End Sub

    Friend Sub New(ByVal manager As Application, _
                   ByVal filterExpression As String, _
                   ByVal sort As String)
        MyBase.New(manager, _
                   Nothing, _
                   filterExpression, _
                   sort)
        'NOP
    End Sub

    Friend Sub New(ByVal manager As Application, _
                   ByVal filterExpression As String)
        MyBase.New(manager, _
                   Nothing, _
                   filterExpression, _
                   "")
        'NOP
    End Sub

    Friend Sub New(ByVal manager As Application, _
                   ByVal getList As Func(Of IEnumerable(Of DesignView)), _
                   ByVal sort As String, _
                   ByVal sourceList As DesignViews)
        MyBase.New(manager, _
                   getList, _
                   sort, _
                   sourceList)
        'NOP
    End Sub

    Friend Sub New(ByVal manager As Application, _
                   ByVal getList As Func(Of IEnumerable(Of DesignView)), _
                   ByVal sourceList As DesignViews)
        MyBase.New(manager, _
                   getList, _
                   "", _
                   sourceList)
        'NOP
    End Sub

#End Region 'Constructors

#Region "Constructors extend"

    Friend Sub New(ByVal manager As Application, _
                   ByVal design As Design)
        ' Filters on the design's Id, written as a number into the filter text, and stores the
        ' design under DesignIdObj for the insert overrides; design must not be Nothing.
        MyBase.New(manager, _
                   Nothing, _
                   "([DesignId] = " & design.Id & ")", _
                   "")
        SetParentObj("DesignIdObj", design)
    End Sub

#End Region 'Constructors extend

#Region "IListView Members"

    Friend ReadOnly Property DesignIdObj() As Design
        Get
            ' When this returns Nothing, the insert overrides leave the item's DesignId as the
            ' caller set it.
            Return GetParentObj(Of Design)("DesignIdObj")
        End Get
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbNewLine & _
              "Please use the ""Manager"" property from now on!")> _
    <Browsable(False)> _
    <[ReadOnly](True)> _
    Public Shadows ReadOnly Property Application() As Application Implements IDesignViews.Application
        Get
            Return Manager
        End Get
    End Property

    Private ReadOnly Property IDesignViews_Item(ByVal index As Integer) As DesignView Implements IDesignViews.Item
        Get
            ' The explicit interface members for Item, Count, Add, Remove, Requery, Save and
            ' GetEnumerator only forward to the base table for COM clients.
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property IDesignViews_Count() As Integer Implements IDesignViews.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    Private Shadows Sub IDesignViews_Add(ByVal designView As Api.DesignView) Implements IDesignViews.Add
        MyBase.Add(designView)
    End Sub

    Private Shadows Sub IDesignViews_Remove(ByVal designView As Api.DesignView) Implements IDesignViews.Remove
        MyBase.Remove(designView)
    End Sub

    ''' <summary>
    ''' Fonction interne pour rechercher un enreg par pk
    ''' </summary>
    Public Overloads Function ItemByPk(ByVal id As Integer) As Api.DesignView Implements IDesignViews.ItemByPk
        Dim result As Api.DesignView = Nothing
        If Count > 0 Then
            ' FirstOrDefault gives the first item with the Id, or Nothing on an empty list or no
            ' match.
            result = ( _
                     From itm In Me _
                     Where Object.Equals(itm.Id, id) _
                    ).FirstOrDefault()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Fonction interne pour rechercher un enreg par uk
    ''' </summary>
    Public Overloads Function ItemByUk(ByVal id As Integer, _
                                       ByVal designId As Integer) As Api.DesignView Implements IDesignViews.ItemByUk
        Dim result As Api.DesignView = Nothing
        If Count > 0 Then
            ' Requires both Id and DesignId to match; And evaluates both comparisons, and the
            ' first matching item or Nothing is returned.
            result = ( _
                     From itm In Me _
                     Where Object.Equals(itm.Id, id) _
                       And Object.Equals(itm.DesignId, designId) _
                    ).FirstOrDefault()
        End If
        Return result
    End Function

    Private Sub IDesignViews_Requery() Implements IDesignViews.Requery
        Requery()
    End Sub

    Private Function IDesignViews_Save() As Boolean Implements IDesignViews.Save
        ' Passes False to the base Save and returns its result.
        Return Save(False)
    End Function

#End Region 'IListView Members

#Region "IFTIDesignView_ToString Members"

    Private Function IDesignViews_GetEnumerator() As IEnumerator Implements IDesignViews.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

#End Region 'IFTIDesignView_ToString Members

#Region "Fonctionnalités extend"

    Protected Overrides Sub InsertItemCore(ByVal index As Integer,
                                           ByVal item As DesignView)
        ' Stamps the parent design's Id on the item before the base inserts it, so a view added to
        ' a design's list carries that design; a Nothing item is passed on unchanged.
        If Not item Is Nothing AndAlso Not DesignIdObj Is Nothing Then
            item.DesignId = DesignIdObj.Id
        End If
        MyBase.InsertItemCore(index, item)
    End Sub

#End Region 'Fonctionnalités

#Region "Fonctionnalités"

    ''' <summary>
    ''' Both properties delegate to the private loops below and yield Nothing for an unknown key or
    ''' id.
    ''' </summary>
    Public ReadOnly Property ItemByKey(ByVal key As String) As DesignView Implements IDesignViews.ItemByKey
        Get
            Return FindByKey(key)
        End Get
    End Property

    Public ReadOnly Property ItemById(ByVal id As Integer) As DesignView Implements IDesignViews.ItemById
        Get
            Return FindById(id)
        End Get
    End Property

    Public Function FindByName(ByVal name As String) As DesignView Implements IDesignViews.FindByName
        ' Blank names return Nothing; otherwise the first item whose Name matches ignoring case is
        ' returned.
        If String.IsNullOrWhiteSpace(name) Then
            Return Nothing
        End If
        For Each item As DesignView In Me
            If Not item.Name Is Nothing AndAlso item.Name.Equals(name, StringComparison.OrdinalIgnoreCase) Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    Private Function FindByKey(ByVal key As String) As DesignView
        If String.IsNullOrWhiteSpace(key) Then
            Return Nothing
        End If
        For Each item As DesignView In Me
            If item.Key IsNot Nothing AndAlso item.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    Private Function FindById(ByVal id As Integer) As DesignView
        ' Non-positive ids never match, since such values cannot identify a loaded row here.
        If id <= 0 Then
            Return Nothing
        End If
        For Each item As DesignView In Me
            If item.Id = id Then
                Return item
            End If
        Next
        Return Nothing
    End Function

#End Region 'Fonctionnalités

#Region "Fonctionnalités extend"

    Protected Overrides Sub InsertItem(ByVal index As Integer, _
                                       ByVal item As DesignView)
        ' Applies the same stamping as InsertItemCore for inserts that go through InsertItem.
        If Not item Is Nothing AndAlso Not DesignIdObj Is Nothing Then
            item.DesignId = DesignIdObj.Id
        End If
        MyBase.InsertItem(index, item)
    End Sub

#End Region 'Fonctionnalités extend

End Class
