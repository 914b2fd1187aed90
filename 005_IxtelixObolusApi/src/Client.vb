' Client wraps one row of the def_pro table, reading and writing its columns through GetRowValue
' and SetRowValue with a fallback default per column. Its business years are created on first
' access and cached, and the overridden SaveReferenceData and DeleteReferenceData hooks pass save
' and delete on to that collection. Equality, hashing and ordering all reduce to the Id column. A
' second UI-facing interface maps ClientId, ClientName and ClientTxt onto Id, Name and
' AdditionalText, and OnPropertyChanged also raises the alias names.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.Core
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IClient))>
<Guid("8EAB71AD-5A53-4D0F-AABD-6CC0550AFE38")>
<DisplayName("Mandant")>
<Description("Tabelle: def_pro")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="def_pro", DataTableName:="Clients", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Client
Inherits DataRowObject(Of Application)
Implements IClient
Implements IComparable(Of Client)
Implements IComboBoxSource
Implements Global.Ixtelix.Common.UI.IClient

Private _businessYears As BusinessYears

Public ReadOnly Property Key As String Implements IClient.Key
    Get
        Return GetRowValue(Of String)("Key", "")
    End Get
End Property '


Public ReadOnly Property Id As Integer Implements IClient.Id
    Get
        Return GetRowValue(Of Integer)("Id", 0)
    End Get
End Property '


Public Property Name As String Implements IClient.Name
    Get
        Return GetRowValue(Of String)("Name", "")
    End Get
    Set(ByVal value As String)
        SetRowValue("Name", value)
    End Set
End Property '

Public Property AdditionalText As String Implements IClient.AdditionalText
    Get
        Return GetRowValue(Of String)("AdditionalText", "")
    End Get
    Set(ByVal value As String)
        SetRowValue("AdditionalText", value)
    End Set
End Property '


Public Property MethodsExportedToFibu As DateTime Implements IClient.MethodsExportedToFibu
    Get
        ' The getter falls back to the fixed DateTime below, not DateTime.MinValue, when the
        ' column yields no value.
        Return GetRowValue(Of DateTime)("MethodsExportedToFibu", New DateTime(1900, 1, 1, 0, 0, 0))
    End Get
    Set(ByVal value As DateTime)
        SetRowValue("MethodsExportedToFibu", value)
    End Set
End Property '

Public Property BABCalculationBase As Periodicity Implements IClient.BABCalculationBase
    Get
        ' The column holds a string, and Bab.ConvertPeriodicity converts it to and from the enum
        ' in both directions, so the stored text format is set there.
        Return Bab.ConvertPeriodicity(GetRowValue(Of String)("BABCalculationBase", ""))
    End Get
    Set(ByVal value As Periodicity)
        SetRowValue(Of String)("BABCalculationBase", CStr(Bab.ConvertPeriodicity(value)))
    End Set
End Property '

Public ReadOnly Property Application As Application Implements IClient.Application
    Get
        Return Manager
    End Get
End Property '

<Browsable(True)>
<[ReadOnly](True)>
Public ReadOnly Property Myself As Client
    Get
        Return Me
    End Get
End Property '

Public ReadOnly Property BusinessYears As BusinessYears Implements IClient.BusinessYears
    Get
        ' Created once and cached, so this getter never returns Nothing and the Nothing checks in
        ' the reference-data methods always pass.
        If _businessYears Is Nothing Then _businessYears = New BusinessYears(Manager, Me)
        Return _businessYears
    End Get
End Property '

Public ReadOnly Property CboDisplayMember As String Implements IComboBoxSource.CboDisplayMember
    Get
        Return Me.ToString
    End Get
End Property

Public ReadOnly Property CboValueMember As Object Implements IComboBoxSource.CboValueMember
    Get
        Return Me
    End Get
End Property

''' <summary>
''' Each change to an underlying column also raises its alias name from the UI interface, so
''' bindings on ClientName or ClientTxt refresh when Name or AdditionalText change directly.
''' </summary>
Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
    Select Case propertyName
        Case "Name"
            OnPropertyChanged("ClientName")
        Case "AdditionalText"
            OnPropertyChanged("ClientTxt")
    End Select
    MyBase.OnPropertyChanged(propertyName)
End Sub '

Public Overrides Function ToString() As String
    Return Name
End Function

Protected Overrides Function DeleteReferenceData() As Boolean
    Dim result As Boolean = False

    Try
        'Delete businessYears
        If (Not BusinessYears Is Nothing) Then
            BusinessYears.DeleteAll()
        End If

        'Ok!
        result = True

    Catch ex As Exception
        Throw
    End Try
    Return result
End Function

Protected Overrides Function SaveReferenceData() As Boolean
    Dim result As Boolean = False
    Try
        'Save businessYears
        If (Not BusinessYears Is Nothing) Then
            ' The result is exactly what BusinessYears.Save returns; an exception is rethrown
            ' rather than turned into False.
            result = BusinessYears.Save()
        End If

    Catch ex As Exception
        Throw
    End Try

    Return result
End Function

Protected Overrides Function Validating() As Boolean
    ' The name check runs only when ClearErrors returns True.
    If ClearErrors() Then
        If String.IsNullOrEmpty(Name) Then
            SetColumnError("eMsg", "Name")
        End If
    End If
    ' A True result means validation found errors, not that the client is valid.
    Return HasErrors
End Function ' Validating


Public Overrides Function Equals(obj As Object) As Boolean
    Dim retVal As Boolean

    ' The runtime types must match exactly, so an instance of a derived type never equals a plain
    ' Client with the same Id.
    If (obj Is Nothing) OrElse Not Me.GetType().Equals(obj.GetType()) Then
        retVal = False
    Else
        Dim objToComapre As Client = DirectCast(obj, Client)
        retVal = (Me.Id = objToComapre.Id)
    End If
    Return retVal
End Function '

''' <summary>
''' Unlike Object.Equals, this overload returns False when both arguments are Nothing.
''' </summary>
Public Shared Overloads Function Equals(a As Object, b As Object) As Boolean
    If b Is Nothing OrElse a Is Nothing OrElse Not a.GetType().Equals(b.GetType()) Then Return False

    Dim objA As Client = DirectCast(a, Client)
    Dim objB As Client = DirectCast(b, Client)
    Return objA.Equals(objB)
End Function

Public Overrides Function GetHashCode() As Integer
    Return Id.GetHashCode
End Function


''' <summary>
''' Nothing sorts before any client. For example, Compare(Nothing, c) gives -1, Compare(c, Nothing)
''' gives 1, and two clients with Ids 3 and 7 give -1.
''' </summary>
Public Shared Function Compare(ByVal a As Client, ByVal b As Client) As Integer
    If (a Is Nothing) Then
        If (b Is Nothing) Then Return 0
        Return -1
    End If

    If (b Is Nothing) Then Return 1
    Return a.Id.CompareTo(b.Id)
End Function '


Public Shared Operator =(ByVal objA As Client, objB As Client) As Boolean
    ' Two Nothing operands are equal. Otherwise the instance Equals decides, which compares Id and
    ' exact type.
    If (objA Is Nothing) Then Return (objB Is Nothing)
    Return objA.Equals(objB)
End Operator '

Public Shared Operator <>(ByVal objA As Client, objB As Client) As Boolean
    ' This mirrors the = operator, so the two operators always give opposite results.
    If (objA Is Nothing) Then Return (objB IsNot Nothing)
    Return Not objA.Equals(objB)
End Operator '


Public Function CompareTo(ByVal other As Client) As Integer Implements IComparable(Of Client).CompareTo
    Return Compare(Me, other)
End Function '


''' <summary>
''' Fügt der Mandaten eine zusätzliche Eigenschaft namens Mandant hinzu.
''' </summary>
''' <value>Die Mandanten Id</value>
Public ReadOnly Property ClientId As Integer Implements Global.Ixtelix.Common.UI.IClient.ClientId
    Get
        Return Id
    End Get
End Property

''' <summary>
''' Fügt dem Mandaten eine zusätzliche Eigenschaft namens Name hinzu.
''' </summary>
''' <value>Der Mandanten Name</value>
Public Property ClientName As String Implements Global.Ixtelix.Common.UI.IClient.ClientName
    Get
        Return Name
    End Get
    Set(ByVal value As String)
        ' Assigning Name already raises ClientName through OnPropertyChanged, and the explicit
        ' raise below signals it once more.
        Name = value
        OnPropertyChanged("ClientName")
    End Set
End Property

''' <summary>
''' Fügt den Mandaten eine zusätzliche Eigenschaft namens Zusatztext hinzu.
''' </summary>
''' <value>Die Mandanten Zusatztext</value>
Public Property ClientTxt As String Implements Global.Ixtelix.Common.UI.IClient.ClientTxt
    Get
        Return AdditionalText
    End Get
    Set(ByVal value As String)
        AdditionalText = value
        OnPropertyChanged("ClientTxt")
    End Set
End Property

#Region "Explicit interface implementations (IClient)"
Private Sub IClient_Cancel() Implements Global.Ixtelix.Common.UI.IClient.Cancel
    Cancel()
End Sub

Private Sub IClient_Save() Implements Global.Ixtelix.Common.UI.IClient.Save
    ' The Boolean result of Save is dropped because this interface member is a Sub.
    Save(False)
End Sub

Private Function IClient_Delete() As Boolean Implements Global.Ixtelix.Common.UI.IClient.Delete
    Return Delete()
End Function '

#End Region '"Explicit interface implementations (IClient)"
End Class '
