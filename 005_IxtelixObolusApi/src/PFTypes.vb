' Holds the PFType rows of an Application manager and exposes them to COM through IPFTypes. Each
' interface member maps onto a private wrapper around the base Table. Lookups scan the loaded rows
' one by one by id, key or name, and return Nothing for blank or non-positive input. Removing a
' type first deletes and saves its PFEntries and its PFTypeAccounts. The save hook also saves
' every type's PFTypeAccounts before passing on to the base hook.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal
Imports Ixtelix.TextTranslation

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IPFTypes))>
<Guid("ABA0F668-0D46-4B0B-A687-135DD5EE2230")>
<DisplayName("Leistungstypen")>
<Description("Tabelle: PFType. Definition eines Types zum erfassen von Leistungsdaten")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="PFType", DataTableName:="PFTypes", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class PFTypes
    Inherits Table(Of PFType, Application)
    Implements IPFTypes

    Friend Sub New(ByVal manager As Application)
        MyBase.New(manager)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal filterExpression As String, ByVal sort As String)
        MyBase.New(manager, Nothing, filterExpression, sort)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
        MyBase.New(manager, Nothing, filterExpression, "")
    End Sub

    ''' <summary>
    ''' The getList overloads hand the base a row-producing delegate plus the source table; the
    ''' shorter overload passes an empty sort.
    ''' </summary>
    Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of PFType)), ByVal sort As String, ByVal sourceList As PFTypes)
        MyBase.New(manager, getList, sort, sourceList)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of PFType)), ByVal sourceList As PFTypes)
        MyBase.New(manager, getList, "", sourceList)
    End Sub

    ''' <summary>
    ''' Implementing these members privately gives COM clients Item, Count, Add, Remove, Requery,
    ''' Save and GetEnumerator while keeping them off the class's public .NET surface.
    ''' </summary>
    Private ReadOnly Property ItemByIndex(ByVal index As Integer) As PFType Implements IPFTypes.Item
        Get
            Return Items(index)
        End Get
    End Property

    Private ReadOnly Property PfTypesCount() As Integer Implements IPFTypes.Count
        Get
            Return Count
        End Get
    End Property

    <Browsable(False)>
    <[ReadOnly](True)>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf _
              & "Please use the ""Manager"" property from now on!", False)>
    Public ReadOnly Property Application As Application
        Get
            Return MyBase.Manager
        End Get
    End Property

    Private Shadows Sub PFTypeAdd(ByVal pFType As PFType) Implements IPFTypes.Add
        MyBase.Add(pFType)
    End Sub

    Private Shadows Sub PFTypeRemove(ByVal pFType As PFType) Implements IPFTypes.Remove
        ' The one-argument call binds to the base Remove, not to the two-argument overload below.
        ' This path leaves the type's entries and account links in place.
        Remove(pFType)
    End Sub

    ''' <summary>
    ''' An empty table returns Nothing at once; otherwise the first row whose Id equals id is
    ''' returned.
    ''' </summary>
    Public Overloads Function ItemByPk(ByVal id As Integer) As PFType
        If Count <= 0 Then Return Nothing
        Return Me.Where(Function(itm) itm.Id.Equals(id)).FirstOrDefault
    End Function

    Public Overloads Function ItemByUk(ByVal id As Integer) As PFType
        If Count <= 0 Then Return Nothing
        Return Me.Where(Function(itm) itm.Id.Equals(id)).FirstOrDefault
    End Function

    Private Shadows Sub PFTypeRequery() Implements IPFTypes.Requery
        MyBase.Requery()
    End Sub

    Private Shadows Function PFTypeSave() As Boolean Implements IPFTypes.Save
        Return MyBase.Save(False)
    End Function

    Private Function PFTypeGetEnumerator() As IEnumerator Implements IPFTypes.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

    ''' <summary>
    ''' ItemById and ItemByKey shadow the base lookups with the linear scans below.
    ''' PFTAccount.PFType resolves its type through them.
    ''' </summary>
    Public Shadows ReadOnly Property ItemById(ByVal id As Integer) As PFType
        Get
            Return FindById(id)
        End Get
    End Property

    Public Shadows ReadOnly Property ItemByKey(ByVal key As String) As PFType
        Get
            Return FindByKey(key)
        End Get
    End Property

    Public Shadows Sub Refresh()
        MyBase.Refresh()
    End Sub

    Private Shadows Function FindByKey(ByVal key As String) As PFType
        ' Keys compare ordinally and ignore case, so "AB" finds a row keyed "ab". Rows with a
        ' Nothing key are skipped, and the first match wins.
        If String.IsNullOrWhiteSpace(key) Then Return Nothing

        For Each ptl As PFType In Me
            If ptl.Key IsNot Nothing AndAlso ptl.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return ptl
            End If
        Next

        Return Nothing
    End Function

    Private Shadows Function FindById(ByVal id As Integer) As PFType
        ' An id of zero or below returns Nothing, even if some row carries Id 0.
        If id <= 0 Then Return Nothing

        For Each ptl As PFType In Me
            If ptl.Id = id Then
                Return ptl
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Same scan by Name: ordinal comparison that ignores case, the first match wins.
    ''' </summary>
    Public Overloads Function FindByName(ByVal name As String) As PFType
        If String.IsNullOrWhiteSpace(name) Then Return Nothing

        For Each ptl As PFType In Me
            If ptl.Name IsNot Nothing AndAlso ptl.Name.Equals(name, StringComparison.OrdinalIgnoreCase) Then
                Return ptl
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Without deletePFEntries, a type with recorded entries is refused with
    ''' InvalidOperationException. A Nothing type gets ArgumentException before anything is touched.
    ''' </summary>
    Public Overloads Sub Remove(ByVal pfType As PFType, ByVal deletePFEntries As Boolean)
        Dim i As Integer

        If pfType Is Nothing Then Throw New ArgumentException(GetLabelsMessages.GetLabel(18, 1, "Der Leistungstyp wurde nicht instanziert!"), "pfType")
        If Not deletePFEntries And pfType.PFEntries.Count > 0 Then Throw New InvalidOperationException(GetLabelsMessages.GetLabel(18, 2, "Der Leistungstyp kann nicht gelöscht werden, ") & " " & GetLabelsMessages.GetLabel(18, 3, "da bei diesem Leistungsdaten erfasst wurden!"))

        ' Removing from the last index down keeps each remaining RemoveAt index valid while the
        ' list shrinks.
        For i = pfType.PFEntries.Count - 1 To 0 Step -1
            pfType.PFEntries.RemoveAt(i)
        Next

        ' Dependents are saved before the type row is removed, so entries and account links are
        ' persisted in that order ahead of the type's own save.
        pfType.PFEntries.Save(False)

        ' Englisch: Delete account allocations
        ' Deutsch: Konten Zuordnungen löschen
        If pfType.PFTypeAccounts.Count > 0 Then
            For i = pfType.PFTypeAccounts.Count - 1 To 0 Step -1
                pfType.PFTypeAccounts.RemoveAt(i)
            Next
        End If
        pfType.PFTypeAccounts.Save(False)

        ' Now delete PFType
        Remove(pfType)
        Save(False)
    End Sub

    ''' <summary>
    ''' Saves each type's PFTypeAccounts, so links added or edited through a type are persisted
    ''' along with the table. The base hook runs afterwards.
    ''' </summary>
    Protected Overrides Sub OnAfterSaving(ByVal enableRefCollectionUpdater As Boolean)
        ' Englisch: save all changes of PFTAccount records of each PFType
        ' Deutsch: alle Änderungen der PFTAccount Datensätze der PFType speichern
        For Each pft As PFType In Me
            pft.PFTypeAccounts.Save(False)
        Next

        MyBase.OnAfterSaving(enableRefCollectionUpdater)
    End Sub
End Class
