' Holds the kos_zei rows as a COM-visible list of MethodTimeWindow objects on the generic Table
' base, with Application as manager. Every IMethodTimeWindows member forwards to the base list,
' except the two Id lookups, which query the loaded items in memory and return the first match or
' Nothing.
#Region "Imports"

Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Linq.Expressions

#End Region

''' <summary>
''' Verzeichnis von Zeitfenster-Objekten
''' </summary>

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IMethodTimeWindows))>
<Guid("E5C31DA2-6673-4170-B332-643851341B78")>
<DisplayName("Zeitfenster")>
<Description("Tabelle: kos_zei")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="kos_zei", DataTableName:="MethodTimeWindows", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class MethodTimeWindows
    Inherits Table(Of MethodTimeWindow, Application)
    Implements IMethodTimeWindows

#Region "Init"
    ''' <summary>
    ''' The constructors are Friend, so only code in this assembly creates the list; each overload
    ''' passes its arguments straight to the matching Table constructor.
    ''' </summary>
    Friend Sub New(manager As Application)
        MyBase.New(manager)
    End Sub

    Friend Sub New(manager As Application, noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

    Friend Sub New(manager As Application, filterExpression As String, sort As String)
        ' The blank slot leaves the base constructor's second parameter at its default.
        MyBase.New(manager, , filterExpression, sort)
    End Sub

    Friend Sub New(manager As Application, filterExpression As String)
        ' Same as the previous overload, with an empty sort string.
        MyBase.New(manager, , filterExpression, "")
    End Sub

    Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of MethodTimeWindow)), sort As String, sourceList As MethodTimeWindows)
        MyBase.New(manager, getList, sort, sourceList)
    End Sub

    Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of MethodTimeWindow)), sourceList As MethodTimeWindows)
        ' Same as the getList overload above, with an empty sort string.
        MyBase.New(manager, getList, "", sourceList)
    End Sub

#End Region

#Region "Implementation of IMethodTimeWindows"

#Region "Properties"

    Private ReadOnly Property IMethodTimeWindows_Item(index As Integer) As MethodTimeWindow _
        Implements IMethodTimeWindows.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property IMethodTimeWindows_Count As Integer Implements IMethodTimeWindows.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' The obsolete flag is False, so callers only get a warning; the property returns the same
    ''' object as Manager.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf _
              & "Please use the ""Manager"" property from now on!", False)>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application As Application Implements IMethodTimeWindows.Application
        Get
            Return Manager
        End Get
    End Property

#End Region

#Region "Methods"

    Private Sub IMethodTimeWindows_Add(methodTimeWindow As MethodTimeWindow) Implements IMethodTimeWindows.Add
        MyBase.Add(methodTimeWindow)
    End Sub


    Private Sub IMethodTimeWindows_Remove(methodTimeWindow As MethodTimeWindow) Implements IMethodTimeWindows.Remove
        MyBase.Remove(methodTimeWindow)
    End Sub


    Public Function ItemByPk(id As Integer) As MethodTimeWindow Implements IMethodTimeWindows.ItemByPk

        ' Returns Nothing at once on an empty list, otherwise the first loaded item whose Id
        ' equals id.
        If Count <= 0 Then Return Nothing

        Return (From itm As MethodTimeWindow In Me
                Where Equals(itm.Id, id)).FirstOrDefault()

    End Function


    Public Function ItemByUk(id As Integer) As MethodTimeWindow Implements IMethodTimeWindows.ItemByUk

        If Count <= 0 Then Return Nothing

        ' Id here is the parameter id, because VB names ignore case, so this runs the same query
        ' as ItemByPk.
        Return (From itm As MethodTimeWindow In Me
                Where Equals(itm.Id, Id)).FirstOrDefault()

    End Function


    Private Sub IMethodTimeWindows_Requery() Implements IMethodTimeWindows.Requery
        MyBase.Requery()
    End Sub


    Private Function IMethodTimeWindows_Save() As Boolean Implements IMethodTimeWindows.Save
        ' Passes False to the base Save and returns its Boolean result.
        Return MyBase.Save(False)
    End Function


    Private Function IMethodTimeWindows_GetEnumerator() As IEnumerator _
        Implements IMethodTimeWindows.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function


#End Region

#End Region

End Class
