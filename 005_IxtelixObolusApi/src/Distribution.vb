' Exposes the distribution settings of a design node to COM through IDistribution by wrapping an
' existing DesignNode. The constructor binds the same data row and view, and most properties are
' Shadows pass-throughs to the base members of the same name. DistributionAccounts turns the
' semicolon-separated DistributionAccountId into node objects of the design. Discharge and
' GroupFormulaHorizontal both read and write the single FormulaDischargeGroupTotal value, and each
' setter consults the other flag so that setting one keeps the other's state.
Imports Ixtelix.Data
Imports System.Runtime.InteropServices
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IDistribution))>
<Guid("8F9EE0A6-B889-4A74-9440-587F0BB14F66")>
Public Class Distribution
    Inherits DesignNode
    Implements IDistribution

    ''' <summary>
    ''' Reuses node.DataRow instead of copying it, so property writes go to the same row the
    ''' original node reads. node must not be Nothing, and SetView takes over its view and
    ''' hidden-node setting.
    ''' </summary>
    Public Sub New(app As Application, node As DesignNode)
        MyBase.New(node.DataRow, app)
        SetView(node.View, node.HiddenInVisibleNodes)
    End Sub

    ''' <summary>
    ''' Shadows re-declares the base member so it can carry the Implements clause; get and set
    ''' delegate to MyBase unchanged, as in the other Shadows properties below.
    ''' </summary>
    Public Shadows Property EarningsOrCosts As AccountCategory Implements IDistribution.EarningsOrCosts
        Get
            Return MyBase.EarningsOrCosts
        End Get
        Set(value As AccountCategory)
            MyBase.EarningsOrCosts = value
        End Set
    End Property

    Public Shadows Property DistributionMethodType As Integer Implements IDistribution.DistributionMethodType
        Get
            Return MyBase.DistributionMethodType
        End Get
        Set(value As Integer)
            MyBase.DistributionMethodType = value
        End Set
    End Property

    Public Shadows Property DistributionId As String Implements IDistribution.DistributionId
        Get
            Return MyBase.DistributionId
        End Get
        Set(value As String)
            MyBase.DistributionId = value
        End Set
    End Property

    Public Shadows Property IncludeTotalGroup As Boolean Implements IDistribution.IncludeTotalGroup
        Get
            Return MyBase.IncludeTotalGroup
        End Get
        Set(value As Boolean)
            MyBase.IncludeTotalGroup = value
        End Set
    End Property

    Public Shadows Property DistributionMethodId As String Implements IDistribution.DistributionMethodId
        Get
            Return MyBase.DistributionMethodId
        End Get
        Set(value As String)
            MyBase.DistributionMethodId = value
        End Set
    End Property

    Public Shadows Property DistributionAccountId As String Implements IDistribution.DistributionAccountId
        Get
            Return MyBase.DistributionAccountId
        End Get
        Set(value As String)
            MyBase.DistributionAccountId = value
        End Set
    End Property

    ''' <summary>
    ''' Die Konten, die bei der Distribution verteilt werden sollen.
    ''' </summary>
    Public ReadOnly Property DistributionAccounts As DesignNodes
        Get
            ' RemoveEmptyEntries drops gaps, so "A1;;B2;" yields A1 and B2. Ids that
            ' Design.FindNodeById cannot resolve are skipped without error, and a repeated id adds
            ' its node twice.
            Dim Accounts = DistributionAccountId.Split(";".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            Dim Nodes As New List(Of DesignNode)
            For Each accountId In Accounts
                If Design.FindNodeById(accountId) IsNot Nothing Then Nodes.Add(Design.FindNodeById(accountId))
            Next
            ' A new DesignNodes is built on every read, so the list reflects the id string and the
            ' design as they are at that moment.
            Return New DesignNodes(Manager, Design, Nodes)
        End Get
    End Property

    Public Shadows Property DistributionCostCenterId As String Implements IDistribution.DistributionCostCenterId
        Get
            Return MyBase.DistributionCostCenterId
        End Get
        Set(value As String)
            MyBase.DistributionCostCenterId = value
        End Set
    End Property

    Public Shadows Property DistributionType As DistributionTypes Implements IDistribution.DistributionType
        Get
            Return MyBase.DistributionType
        End Get
        Set(value As DistributionTypes)
            MyBase.DistributionType = value
        End Set
    End Property

    Public Shadows Property DistributionRatioRowId As String Implements IDistribution.DistributionRatioRowId
        Get
            Return MyBase.DistributionRatioRowId
        End Get
        Set(value As String)
            MyBase.DistributionRatioRowId = value
        End Set
    End Property

    Public Shadows Property PerformanceDataFlag As Integer Implements IDistribution.PerformanceDataFlag
        Get
            Return MyBase.PerformanceDataFlag
        End Get
        Set(value As Integer)
            MyBase.PerformanceDataFlag = value
        End Set
    End Property

    Public Shadows Property FormulaDischargeGroupTotal As FormulaTypes Implements IDistribution.FormulaDischargeGroupTotal
        Get
            Return MyBase.FormulaDischargeGroupTotal
        End Get
        Set(value As FormulaTypes)
            MyBase.FormulaDischargeGroupTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Discharge reads True for every stored value except GroupTotal. Setting True yields Both when
    ''' GroupFormulaHorizontal reports True, and Discharge otherwise. Setting False yields
    ''' GroupTotal when horizontal, and otherwise leaves the value as it is.
    ''' </summary>
    Public Property Discharge As Boolean
        Get
            Return FormulaDischargeGroupTotal <> FormulaTypes.GroupTotal
        End Get
        Set(value As Boolean)
            If value And GroupFormulaHorizontal Then
                FormulaDischargeGroupTotal = FormulaTypes.Both
            ElseIf value Then
                FormulaDischargeGroupTotal = FormulaTypes.Discharge
            ElseIf GroupFormulaHorizontal Then
                FormulaDischargeGroupTotal = FormulaTypes.GroupTotal
            End If
        End Set
    End Property

    ''' <summary>
    ''' GroupTotal and Both count as horizontal; Discharge alone does not.
    ''' </summary>
    Public Property GroupFormulaHorizontal As Boolean
        Get
            ' Compares the stored enum's numeric value with zero, so whichever FormulaTypes member
            ' is 0 is the only one reported as not horizontal.
            Return FormulaDischargeGroupTotal <> 0
        End Get
        Set(value As Boolean)
            ' Mirrors the Discharge setter. True gives Both when Discharge is set, and GroupTotal
            ' otherwise. False gives Discharge when Discharge is set, and otherwise leaves the
            ' value unchanged. Both flags are evaluated from the old value before the write.
            If value And Discharge Then
                FormulaDischargeGroupTotal = FormulaTypes.Both
            ElseIf value Then
                FormulaDischargeGroupTotal = FormulaTypes.GroupTotal
            ElseIf Discharge Then
                FormulaDischargeGroupTotal = FormulaTypes.Discharge
            End If
        End Set
    End Property

    Public Shadows Property LinearDistribution As Boolean Implements IDistribution.LinearDistribution
        Get
            Return MyBase.LinearDistribution
        End Get
        Set(value As Boolean)
            MyBase.LinearDistribution = value
        End Set
    End Property
End Class
