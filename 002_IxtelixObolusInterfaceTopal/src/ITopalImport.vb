' Wraps cost-center records from the Topal server API for import and declares the COM-visible
' contract of the Topal importer. CostCenterImport reads its group flag, group id and parent id
' from fixed cell positions of the wrapped record. Level and Order are plain fields that callers
' set. ITopalImport groups connection and target settings with import operations, each taking an
' integer handle.
Imports Ixtelix.Obolus.Api

Friend Class CostCenterImport
    Public Sub New(ByVal cc As TopalServerAPI.CostCenter)
        Me._costCenter = cc
    End Sub

    ''' <summary>
    ''' The three getters below read the wrapped record on each call: cell 12 holds the group flag,
    ''' cell 11 the parent id and cell 10 the group id.
    ''' </summary>
    Public ReadOnly Property IsGroup() As Boolean
        Get
            Return Me._costCenter.Cells(12).BooleanValue
        End Get
    End Property
    Public ReadOnly Property ParentId() As Integer
        Get
            Return Me._costCenter.Cells(11).IntValue
        End Get
    End Property
    Public ReadOnly Property GroupId() As Integer
        Get
            Return Me._costCenter.Cells(10).IntValue
        End Get
    End Property
    Public ReadOnly Property CostCenter() As TopalServerAPI.CostCenter
        Get
            Return Me._costCenter
        End Get
    End Property
    ''' <summary>
    ''' Level and Order are not taken from the record, so they stay 0 until a caller sets them.
    ''' </summary>
    Public Property Level() As Integer
        Get
            Return Me._level
        End Get
        Set(ByVal value As Integer)
            Me._level = value
        End Set
    End Property
    Public Property Order() As Integer
        Get
            Return Me._order
        End Get
        Set(ByVal value As Integer)
            Me._order = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string when no record is wrapped. Otherwise, for a record with Id 7, group
    ''' 2 and parent 1, the result is the record's own text followed by " - Id=7 , GrpId=2 ,
    ''' ParentId=1", with numbers formatted in the current culture.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim result As String = String.Empty
        If (Not Me.CostCenter Is Nothing) Then
            result = Me.CostCenter.ToString()
            result &= " - Id=" + Me.CostCenter.ID.ToString(System.Globalization.CultureInfo.CurrentCulture)
        End If
        If (Not Me.CostCenter Is Nothing) Then
            result &= " , GrpId=" + Me.GroupId.ToString(System.Globalization.CultureInfo.CurrentCulture)
            result &= " , ParentId=" + Me.ParentId.ToString(System.Globalization.CultureInfo.CurrentCulture)
        End If
        Return result
    End Function

    Private _costCenter As TopalServerAPI.CostCenter
    Private _level As Integer
    Private _order As Integer
End Class

    ''' <summary>
    ''' The fixed GUID keeps the interface identity the same for COM clients from one build to the
    ''' next.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)>
    <System.Runtime.InteropServices.Guid("54AE3B88-42DB-4410-B5DF-5ADB0C5F82CD")>
    Public Interface ITopalImport
        Property Application() As Ixtelix.Obolus.Api.Application
        Property FromClient() As Integer
        Property FromBusinessYear() As Integer
        Property UserName() As String
        Property Password() As String
        Property IP() As String
        Property DesignName() As String
        Property DesignType() As Ixtelix.Obolus.Api.DesignType

        Function ImportBookings(ByVal handle As Integer) As Boolean
        Function ImportAccountsAndCostcenter(ByVal isActive As Boolean, ByVal handle As Integer) As Integer
        Function ImportChartAccounts(ByVal handle As Integer, ByVal allocationsCount As Integer) As Integer
        ''' <summary>
        ''' Declared here as a plain member rather than inherited from IDisposable, so it is part of
        ''' the interface exposed to COM.
        ''' </summary>
        Sub Dispose()
    End Interface
