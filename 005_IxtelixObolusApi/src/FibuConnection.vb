' Represents one def_extd row holding the settings for a connection to the Fibu, exposed to COM
' through IFibuConnection. Each property reads or writes a named column of the underlying data row
' through GetRowValue and SetRowValue, supplying a fixed fallback value on read. ConnectionInfo
' serves as the identity, because Equals, GetHashCode, Compare, CompareTo and the = and <>
' operators are all built on it. Two row objects with the same ConnectionInfo therefore count as
' the same connection. A row reaches its business year through the FibuConnections list that holds
' it.
#Region "Imports"

Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Runtime.InteropServices
Imports Ixtelix.Core
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

#End Region

''' <summary>
''' FibuConnection
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IFibuConnection))>
<Guid("7CDA642C-ACAC-4994-8EEE-D4AC4B4CF712")>
<DisplayName("Fibuverzeichnis")>
<Description("Tabelle: def_extd. Einstellungen um eine Verbindung zur Fibu herzustellen.")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="def_extd", DataTableName:="FibuConnections", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class FibuConnection
    Inherits DataRowObject(Of Application)
    Implements IFibuConnection, IComparable(Of FibuConnection), IComboBoxSource

#Region "Properties"

    ''' <summary>
    ''' Key and Id have no setter, so callers can only read them.
    ''' </summary>
    <DataColumnDbType(Nothing, "Key", 0, True, True, Nothing)>
    Public ReadOnly Property Key As String Implements IFibuConnection.Key
        Get
            Return GetRowValue(Of System.String)("Key", "")
        End Get
    End Property

    <DataColumnDbType(Nothing, "Id", 0, True, True, Nothing)>
    <PrimaryKey>
    Public ReadOnly Property Id As Integer Implements IFibuConnection.Id
        Get
            Return GetRowValue(Of System.Int32)("Id", 0)
        End Get
    End Property

    <DataColumnDbType(Nothing, "ConnectionInfo", 0, True, True, Nothing)>
    <UniqueKey>
    Public Property ConnectionInfo As String Implements IFibuConnection.ConnectionInfo
        Get
            Return GetRowValue(Of System.String)("ConnectionInfo", "")
        End Get
        Set
            SetRowValue(Of System.String)("ConnectionInfo", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "Username", 0, True, True, Nothing)>
    Public Property Username As String Implements IFibuConnection.Username
        Get
            Return GetRowValue(Of System.String)("Username", "")
        End Get
        Set
            SetRowValue(Of System.String)("Username", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "Password", 0, True, True, Nothing)>
    Public Property Password As String Implements IFibuConnection.Password
        Get
            Return GetRowValue(Of System.String)("Password", "")
        End Get
        Set
            SetRowValue(Of System.String)("Password", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "ExternalClientNumber", 0, True, True, Nothing)>
    Public Property ExternalClientNumber As Integer Implements IFibuConnection.ExternalClientNumber
        Get
            Return GetRowValue(Of System.Int32)("ExternalClientNumber", 0)
        End Get
        Set
            SetRowValue(Of System.Int32)("ExternalClientNumber", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "ExternalBusinessYearNr", 0, True, True, Nothing)>
    Public Property ExternalBusinessYearNr As Integer Implements IFibuConnection.ExternalBusinessYearNr
        Get
            Return GetRowValue(Of System.Int32)("ExternalBusinessYearNr", 0)
        End Get
        Set
            SetRowValue(Of System.Int32)("ExternalBusinessYearNr", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "WebserviceUrl", 0, True, True, Nothing)>
    Public Property WebserviceUrl As String Implements IFibuConnection.WebserviceUrl
        Get
            Return GetRowValue(Of System.String)("WebserviceUrl", "")
        End Get
        Set
            SetRowValue(Of System.String)("WebserviceUrl", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "WebserviceOwner", 0, True, True, Nothing)>
    Public Property WebserviceOwner As String Implements IFibuConnection.WebserviceOwner
        Get
            Return GetRowValue(Of System.String)("WebserviceOwner", "")
        End Get
        Set
            SetRowValue(Of System.String)("WebserviceOwner", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "Reserve1", 0, True, True, Nothing)>
    Public Property Reserve1 As String Implements IFibuConnection.Reserve1
        Get
            Return GetRowValue(Of System.String)("Reserve1", "")
        End Get
        Set
            SetRowValue(Of System.String)("Reserve1", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "Reserve2", 0, True, True, Nothing)>
    Public Property Reserve2 As String Implements IFibuConnection.Reserve2
        Get
            Return GetRowValue(Of System.String)("Reserve2", "")
        End Get
        Set
            SetRowValue(Of System.String)("Reserve2", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "DateFrom", 0, True, True, Nothing)>
    Public Property DateFrom As DateTime Implements IFibuConnection.DateFrom
        Get
            ' The fallback is the DateTime built here, not DateTime.MinValue, so an unset DateFrom
            ' reads back as that fixed value; DateTo uses the same fallback.
            Return GetRowValue(Of System.DateTime)("DateFrom", New DateTime(1900, 1, 1))
        End Get
        Set
            SetRowValue(Of System.DateTime)("DateFrom", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "DateTo", 0, True, True, Nothing)>
    Public Property DateTo As DateTime Implements IFibuConnection.DateTo
        Get
            Return GetRowValue(Of System.DateTime)("DateTo", New DateTime(1900, 1, 1))
        End Get
        Set
            SetRowValue(Of System.DateTime)("DateTo", Value)
        End Set
    End Property

    <DataColumnDbType(Nothing, "CodeActivated", 0, True, True, Nothing)>
    Public Property CodeActivated As Boolean Implements IFibuConnection.CodeActivated
        Get
            ' The column holds an integer, and Application.ConvertBoolean turns it into a Boolean
            ' on read and back into an integer on write, with 0 as the read fallback.
            Return Application.ConvertBoolean(GetRowValue(Of Integer)("CodeActivated", 0))
        End Get
        Set
            SetRowValue(Of Integer)("CodeActivated", Application.ConvertBoolean(Value))
        End Set
    End Property

    <DataColumnDbType(Nothing, "FibuType", 0, True, True, Nothing)>
    Public Property FibuType As FibuTypes Implements IFibuConnection.FibuType
        Get
            ' The enum is read and written directly, with FibuTypes.None as the fallback.
            Return GetRowValue(Of FibuTypes)("FibuType", FibuTypes.None)
        End Get
        Set
            SetRowValue(Of FibuTypes)("FibuType", Value)
        End Set
    End Property

    Public ReadOnly Property Application As Application Implements IFibuConnection.Application
        Get
            ' Same object as Manager, exposed under the name the interface requires.
            Return Manager
        End Get
    End Property

    ''' <summary>
    ''' The business year whose connection list holds this connection; the connection manager
    ''' shows its Beginning and Ending.
    ''' </summary>
    Public ReadOnly Property BusinessYear As BusinessYear
        Get
            ' TryCast yields Nothing when the row is not held by a FibuConnections list, and then
            ' no business year is returned. Otherwise the result is the list's parent
            ' BusinessYear, which that list's BusinessYear constructor sets.
            Dim connections = TryCast(MyCollection, FibuConnections)
            Return If(connections Is Nothing, Nothing, connections.BusinessYear)
        End Get
    End Property

    ''' <summary>
    ''' Das aktuelle Objekt.
    ''' </summary>
    ''' <remarks>Dient grundsätzlich nur im Zusammenhang mit VTV-Klassen als Hilfskonstrukt zur
    ''' Bindung in Dokumentvorlagen, in der VTV-Klasse liegt das Objekt im Member Field vor. 
    ''' Somit ist es möglich zu VTV-Klassen abhängig vom Datenobjekt individuelle Dokumentvorlagen
    ''' (ohne das Verwenden von Textmarken) zu machen.
    ''' </remarks>
    <Browsable(True)>
    <[ReadOnly](True)>
    Public ReadOnly Property Myself As FibuConnection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' A public parameterless constructor lets COM clients create the object; all setup is left to
    ''' the base class.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "IComboBoxSource"

    Public ReadOnly Property CboDisplayMember As String Implements IComboBoxSource.CboDisplayMember
        Get
            ' Shows whatever ToString returns; this class does not override ToString.
            Return ToString()
        End Get
    End Property

    Public ReadOnly Property CboValueMember As Object Implements IComboBoxSource.CboValueMember
        Get
            ' Returns the object itself, so a combo box bound to this source yields the
            ' FibuConnection as its selected value.
            Return Me
        End Get
    End Property

#End Region

#Region "Events"
    ''' <summary>
    ''' Datenzeile löschen
    ''' </summary>
    ''' <returns>True löschen weiterführen, false abbrechen</returns>
    Protected Overrides Function DeleteReferenceData() As Boolean
        ' No dependent data is removed here, so deletion always continues.
        Return True
    End Function

    ''' <summary>
    ''' Datenzeile speichern
    ''' </summary>
    ''' <returns>True speichern weiterführen, false abbrechen</returns>
    Protected Overrides Function SaveReferenceData() As Boolean
        ' No dependent data is written here, so saving always continues.
        Return True
    End Function

    ''' <summary>
    ''' Validieren der Datenzeile
    ''' </summary>
    ''' <returns>True if valided, otherwise false</returns>
    Protected Overrides Function Validating() As Boolean
        ' No field checks are made, so every row passes validation.
        Return True
    End Function

#End Region

    Public Overrides Function Equals(obj As Object) As Boolean

        ' Requires the exact same runtime type, then compares only ConnectionInfo. Id and the
        ' other columns play no part, so two rows with different Ids but equal ConnectionInfo are
        ' equal.
        If obj Is Nothing OrElse Me.GetType().Equals(obj.GetType()) = False Then Return False
        Return CType(obj, FibuConnection).ConnectionInfo = Me.ConnectionInfo

    End Function


    Public Overloads Shared Function Equals(a As Object, b As Object) As Boolean

        ' A Nothing second argument gives False even when the first is also Nothing, so
        ' Equals(Nothing, Nothing) is False, unlike the = operator below.
        If b Is Nothing Then Return False
        If a Is Nothing OrElse a.GetType().Equals(b.GetType()) = False Then Return False

        ' Once both values are known to share a type, the check is handed to the instance Equals.
        Dim objA As FibuConnection = CType(a, FibuConnection)
        Dim objB As FibuConnection = CType(b, FibuConnection)

        Return objA.Equals(objB)

    End Function


    Public Overrides Function GetHashCode() As Integer
        ' Upper-cases ConnectionInfo with the invariant culture first, so values that differ only
        ' in letter case share a hash and equal ConnectionInfo values always hash alike.
        Return ConnectionInfo.ToUpperInvariant().GetHashCode()
    End Function


    Public Shared Function Compare(a As FibuConnection, b As FibuConnection) As Integer
        ' Nothing sorts before any object and two Nothings compare equal; for example,
        ' Compare(Nothing, x) is -1 and Compare(x, Nothing) is 1.
        If a Is Nothing Then
            If b Is Nothing Then Return 0
            Return -1
        Else
            If b Is Nothing Then Return 1
            ' String.Compare without options compares culture-sensitively and case-sensitively.
            Return String.Compare(a.ConnectionInfo, b.ConnectionInfo)
        End If
    End Function

    Public Shared Operator =(objA As FibuConnection, objB As FibuConnection) As Boolean
        ' Tests with Is rather than =, so the check does not call this operator again. Nothing =
        ' Nothing is True, and a non-Nothing left side defers to the instance Equals, which
        ' returns False when the right side is Nothing.
        If objA Is Nothing Then Return objB Is Nothing
        Return objA.Equals(objB)
    End Operator

    Public Shared Operator <>(objA As FibuConnection, objB As FibuConnection) As Boolean
        ' Mirrors the = operator, so Nothing <> Nothing is False.
        If objA Is Nothing Then Return objB IsNot Nothing
        Return Not objA.Equals(objB)
    End Operator

    Public Function CompareTo(other As FibuConnection) As Integer Implements IComparable(Of FibuConnection).CompareTo
        ' Sorting a list of connections uses the same ConnectionInfo order as Compare, with
        ' Nothing first.
        Return Compare(Me, other)
    End Function
End Class
