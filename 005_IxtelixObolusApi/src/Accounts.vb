Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Ixtelix.Data
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Enthält den Kostenplan: Kostenstellen, Kostenarten und Kostenträger.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IAccounts))>
<Guid("DD27099A-BB0D-4B8C-9290-9D82D51FC078")>
<DisplayName("Kostenplan")>
<Description("Tabelle: kos_kpl, kos_kon")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="kos_kpl", DataTableName:="Accounts", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Accounts
    Inherits Table(Of Account, Application)
    Implements IAccounts

    ''' <summary>
    ''' The constructors are Friend, so only this assembly creates instances. PFTypeAccounts
    ''' derives from this class and passes its own PFTypeAccount items through the list overload.
    ''' </summary>
    Friend Sub New(ByVal manager As Application)
        MyBase.New(manager)
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
        MyBase.New(manager, noLoadData)
    End Sub

    ''' <summary>
    ''' Loads only the rows matching the filter, for example "Type = 'kst' Or Type = 'ktr'". The
    ''' Type column holds the codes that Account.ConvertType gives.
    ''' </summary>
    Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
        MyBase.New(manager, Nothing, filterExpression, "")
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of Account)), ByVal sourceList As Accounts)
        MyBase.New(manager, getList, "", CType(sourceList, DataTableObject(Of Account)))
    End Sub

    Friend Sub New(ByVal manager As Application, ByVal list As IEnumerable(Of Account))
        MyBase.New(manager, list)
    End Sub

#Region "IAccounts Members"

    ''' <summary>
    ''' The interface members carry their own names, so PFTypeAccounts can shadow Item and Count
    ''' and still reach the base collection through MyBase.
    ''' </summary>
    Private ReadOnly Property IAccounts_Item(ByVal index As Integer) As Account Implements IAccounts.Item
        Get
            Return DirectCast(Me, System.Collections.ObjectModel.Collection(Of Account))(index)
        End Get
    End Property

    Private ReadOnly Property IAccounts_Count() As Integer Implements IAccounts.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!")>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public Overloads ReadOnly Property Application As Application Implements IAccounts.Application
        Get
            Return MyBase.Manager
        End Get
    End Property

    Private Sub IAccounts_Add(ByVal account As Account) Implements IAccounts.Add
        MyBase.Add(account)
    End Sub

    Private Sub IAccounts_Remove(ByVal account As Account) Implements IAccounts.Remove
        DirectCast(Me, System.Collections.ObjectModel.Collection(Of Account)).Remove(account)
    End Sub

    Public Function ItemByPk(ByVal id As String) As Account Implements IAccounts.ItemByPk
        ' Object.Equals on two strings is an ordinal, case-sensitive match. ItemById ignores case.
        Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
    End Function

    ''' <summary>
    ''' This does the same lookup as ItemByPk, so the unique key is also matched against Id.
    ''' </summary>
    Public Function ItemByUk(ByVal id As String) As Account Implements IAccounts.ItemByUk
        Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
    End Function

    Private Sub IAccounts_Requery() Implements IAccounts.Requery
        MyBase.Requery()
    End Sub

    Private Function IAccounts_Save() As Boolean Implements IAccounts.Save
        Return MyBase.Save(False)
    End Function

    Private Function IAccounts_GetEnumerator() As System.Collections.IEnumerator Implements IAccounts.GetEnumerator
        Return DirectCast(Me, System.Collections.ObjectModel.Collection(Of Account)).GetEnumerator()
    End Function

#End Region

    Public ReadOnly Property ItemById(ByVal id As String) As Account Implements IAccounts.ItemById
        Get
            Return FindById(id)
        End Get
    End Property

    Public ReadOnly Property ItemByKey(ByVal key As String) As Account Implements IAccounts.ItemByKey
        Get
            Return FindByKey(key)
        End Get
    End Property

    Private Function FindByKey(ByVal key As String) As Account
        ' A blank or whitespace key never matches, so Nothing is returned without scanning.
        If String.IsNullOrWhiteSpace(key) Then Return Nothing

        For Each itm As Account In Me
            ' The comparison is ordinal and ignores case, and the first match in list order wins.
            If itm.Key IsNot Nothing AndAlso itm.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then Return itm
        Next

        Return Nothing
    End Function

    Private Function FindById(ByVal id As String) As Account
        ' A blank id and the id "0" both count as no id and return Nothing without scanning.
        If String.IsNullOrWhiteSpace(id) Then Return Nothing
        If id = "0" Then Return Nothing

        For Each itm As Account In Me
            If itm.Id.Equals(id, StringComparison.OrdinalIgnoreCase) Then Return itm
        Next

        Return Nothing
    End Function

    Public Function FindByName(ByVal name As String) As Account Implements IAccounts.FindByName
        ' The name lookup ignores case, and duplicate names return the first one.
        If String.IsNullOrWhiteSpace(name) Then Return Nothing

        For Each itm As Account In Me
            If itm.Name IsNot Nothing AndAlso itm.Name.Equals(name, StringComparison.OrdinalIgnoreCase) Then Return itm
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a new Accounts holding the accounts of the application's chart whose Type shares
    ''' a flag with the given types. It always filters the whole chart, never an earlier filter
    ''' result, so a type left out by one call comes back with the next. The items are the chart's
    ''' own objects, so edits on the result reach the chart.
    ''' </summary>
    Public Function FilterByAccountTypes(ByVal type As AccountTypes) As Accounts Implements IAccounts.FilterByAccountTypes
        Dim chart As Accounts = MyBase.Manager.Accounts

        Return New Accounts(MyBase.Manager,
                            Function() (From a In chart.Items
                                        Where (a.Type And type) <> AccountTypes.None
                                        Select a).ToList(),
                            chart)
    End Function
End Class

''' <summary>
''' Konto des Kostenplans: Kostenstelle, Kostenart oder Kostenträger.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IAccount))>
<Guid("EC996970-E140-4477-9072-CC9A17ACBAA6")>
<DisplayName("Kostenplan")>
<Description("Tabelle: kos_kpl, kos_kon")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="kos_kpl", DataTableName:="Accounts", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Account
    Inherits DataRowObject(Of Application)
    Implements IAccount, IComboBoxSource

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Wraps an existing row, so PFTypeAccount shows the same account data as the chart.
    ''' </summary>
    Friend Sub New(ByVal dataRow As DataRow, ByVal manager As Application)
        MyBase.New(dataRow, manager)
    End Sub

#Region "Properties"
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Key")>
    <Description("Feld: kkpl_key. 1_16_1_3000")>
    <EntityMemberMetadata(FieldName:="kkpl_key", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Key() As String Implements IAccount.Key
        Get
            Return GetRowValue(Of String)("Key", "")
        End Get
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Kontonummer (kar)")>
    <Description("Feld: kkpl_num. 3000")>
    <EntityMemberMetadata(FieldName:="kkpl_num", MaxLength:=20, IsPrimaryKey:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Id() As String Implements IAccount.Id
        Get
            Return GetRowValue(Of String)("Id", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("Id", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Bezeichnung")>
    <Description("Feld: kkpl_bez. xyz")>
    <EntityMemberMetadata(FieldName:="kkpl_bez", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Name() As String Implements IAccount.Name
        Get
            Return GetRowValue(Of String)("Name", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("Name", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Text")>
    <Description("Feld: kkpl_tex. .............")>
    <EntityMemberMetadata(FieldName:="kkpl_tex", MaxLength:=250)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Description() As String Implements IAccount.Description
        Get
            Return GetRowValue(Of String)("Description", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("Description", value)
        End Set
    End Property

    ''' <summary>
    ''' The column holds the code of ConvertType ("kst", "kar", "ktr"), which is what the
    ''' filters of AccountsFilteredByTypes and PFTypeAccounts compare with.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Kostenplan")>
    <Description("Feld: kkpl_typ. kar, kst, ktr, met")>
    <EntityMemberMetadata(FieldName:="kkpl_typ", MaxLength:=10)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Type() As AccountTypes Implements IAccount.Type
        Get
            Return ToAccountType(GetRowValue(Of String)("Type", ""))
        End Get
        Set(ByVal value As AccountTypes)
            SetRowValue(Of String)("Type", ConvertType(value))
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Typ")>
    <Description("Feld: kkpl_vkhk. vk, hk")>
    <EntityMemberMetadata(FieldName:="kkpl_vkhk")>
    <Editable(True)>
    <Browsable(True)>
    Public Property SubType() As AccountSubTypes Implements IAccount.SubType
        Get
            ' An empty column reads as AccountSubTypes.None.
            Return GetRowValue(Of AccountSubTypes)("SubType", AccountSubTypes.None)
        End Get
        Set(ByVal value As AccountSubTypes)
            SetRowValue(Of AccountSubTypes)("SubType", value)
        End Set
    End Property

    ''' <summary>
    ''' Holds the Id of the default method or, for the Kst/Ktr choice, of the default account.
    ''' Only one of both can be set, so setting Method to Nothing clears DefaultAccount as well.
    ''' </summary>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Methode (Default)")>
    <Description("Feld: kkpl_met. M1")>
    <EntityMemberMetadata(FieldName:="kkpl_met", MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property MethodId() As String Implements IAccount.MethodId
        Get
            Return GetRowValue(Of String)("MethodId", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("MethodId", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Status")>
    <Description("Feld: kkon_sta. 0=kos_kon 1=mit kos_kpl")>
    <EntityMemberMetadata(FieldName:="kkon_sta")>
    <Editable(True)>
    <Browsable(True)>
    Public Property IsActive() As Boolean Implements IAccount.IsActive
        Get
            ' The column holds 0 or 1; ConvertBoolean maps it on read and back on write.
            Return Application.ConvertBoolean(GetRowValue(Of Integer)("IsActive", 0))
        End Get
        Set(ByVal value As Boolean)
            SetRowValue(Of Integer)("IsActive", Application.ConvertBoolean(value))
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("DB-Stufe")>
    <Description("Feld: kkpl_stu. 1")>
    <EntityMemberMetadata(FieldName:="kkpl_stu")>
    <Editable(True)>
    <Browsable(True)>
    Public Property ContributionMarginLevel() As Integer Implements IAccount.ContributionMarginLevel
        Get
            Return GetRowValue(Of Integer)("ContributionMarginLevel", 0)
        End Get
        Set(ByVal value As Integer)
            SetRowValue(Of Integer)("ContributionMarginLevel", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Code bei Fibu-Uebrnahme")>
    <Description("Feld: kkon_upd. 1=übernommen  2=Leiche")>
    <EntityMemberMetadata(FieldName:="kkon_upd")>
    <Editable(True)>
    <Browsable(True)>
    Public Property TransferCode() As Integer Implements IAccount.TransferCode
        Get
            Return GetRowValue(Of Integer)("TransferCode", 0)
        End Get
        Set(ByVal value As Integer)
            SetRowValue(Of Integer)("TransferCode", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Kostenstellenleiter Key")>
    <Description("Feld: kkpl_kslk. 1_17_1_14")>
    <EntityMemberMetadata(FieldName:="kkpl_kslk", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public Property CostCenterManagerKey() As String Implements IAccount.CostCenterManagerKey
        Get
            Return GetRowValue(Of String)("CostCenterManagerKey", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("CostCenterManagerKey", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Total Kar")>
    <Description("Feld: kkpl_tot. 38000.65")>
    <EntityMemberMetadata(FieldName:="kkpl_tot")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Total() As Double Implements IAccount.Total
        Get
            Return GetRowValue(Of Double)("Total", 0)
        End Get
        Set(ByVal value As Double)
            SetRowValue(Of Double)("Total", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Total Aufwand KstKtr")>
    <Description("Feld: kkpl_auf. 10500")>
    <EntityMemberMetadata(FieldName:="kkpl_auf")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Expense() As Double Implements IAccount.Expense
        Get
            Return GetRowValue(Of Double)("Expense", 0)
        End Get
        Set(ByVal value As Double)
            SetRowValue(Of Double)("Expense", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("Total Ertrag KstKtr")>
    <Description("Feld: kkpl_ert. 32690")>
    <EntityMemberMetadata(FieldName:="kkpl_ert")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Revenue() As Double Implements IAccount.Revenue
        Get
            Return GetRowValue(Of Double)("Revenue", 0)
        End Get
        Set(ByVal value As Double)
            SetRowValue(Of Double)("Revenue", value)
        End Set
    End Property

    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <DisplayName("SourceId")>
    <Description("Feld: kkon_SourceId. Eindeutiger Key aus der angehängten Fibu.")>
    <EntityMemberMetadata(FieldName:="kkon_SourceId", MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public Property SourceId() As String Implements IAccount.SourceId
        Get
            Return GetRowValue(Of String)("SourceId", "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)("SourceId", value)
        End Set
    End Property

    ''' <summary>
    ''' Kosten or Ertrag of a cost type, kept in SubType: ExpenseCostType means Costs and
    ''' RevenueCostType means Earnings. Setting it replaces those two flags and leaves the others.
    ''' </summary>
    <Browsable(True)>
    Public Property Category() As AccountCategory
        Get
            If (SubType And AccountSubTypes.ExpenseCostType) <> AccountSubTypes.None Then Return AccountCategory.Costs
            If (SubType And AccountSubTypes.RevenueCostType) <> AccountSubTypes.None Then Return AccountCategory.Earnings
            Return AccountCategory.None
        End Get
        Set(ByVal value As AccountCategory)
            Dim subTypes As AccountSubTypes = SubType And Not (AccountSubTypes.ExpenseCostType Or AccountSubTypes.RevenueCostType)
            Select Case value
                Case AccountCategory.Costs : subTypes = subTypes Or AccountSubTypes.ExpenseCostType
                Case AccountCategory.Earnings : subTypes = subTypes Or AccountSubTypes.RevenueCostType
            End Select
            SubType = subTypes
        End Set
    End Property

    ''' <summary>
    ''' The default method, looked up by MethodId. It is Nothing while there is no Manager.
    ''' </summary>
    Public Property Method() As Method Implements IAccount.Method
        Get
            If Manager Is Nothing Then Return Nothing
            Return Manager.Methods.ItemById(MethodId)
        End Get
        Set(ByVal value As Method)
            MethodId = If(value Is Nothing, "", value.Id)
        End Set
    End Property

    ''' <summary>
    ''' The default cost centre or cost unit, kept in MethodId like the default method.
    ''' </summary>
    Public Property DefaultAccount() As Account Implements IAccount.DefaultAccount
        Get
            If Manager Is Nothing Then Return Nothing
            Return Manager.Accounts.ItemById(MethodId)
        End Get
        Set(ByVal value As Account)
            MethodId = If(value Is Nothing, "", value.Id)
        End Set
    End Property

    ''' <summary>
    ''' The cost-centre manager, looked up by CostCenterManagerKey.
    ''' </summary>
    Public Property CostCenterManager() As CostCenterManager Implements IAccount.CostCenterManager
        Get
            If Manager Is Nothing Then Return Nothing
            Return Manager.CostCenterManagers.ItemByKey(CostCenterManagerKey)
        End Get
        Set(ByVal value As CostCenterManager)
            CostCenterManagerKey = If(value Is Nothing, "", value.Key)
        End Set
    End Property

    Public ReadOnly Property TypeAsText() As String
        Get
            Return HelperFunctions.GetEnumDescription(Type)
        End Get
    End Property

    Public ReadOnly Property SubTypeAsText() As String
        Get
            Return HelperFunctions.GetEnumDescription(SubType)
        End Get
    End Property

    ''' <summary>
    ''' The texts of the field description; other codes give an empty string.
    ''' </summary>
    Public ReadOnly Property TransferCodeAsText() As String
        Get
            Select Case TransferCode
                Case 1 : Return "übernommen"
                Case 2 : Return "Leiche"
                Case Else : Return ""
            End Select
        End Get
    End Property

    Public Overloads ReadOnly Property Application() As Application Implements IAccount.Application
        Get
            Return Me.Manager
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Gives the code stored in the Type column: "kst", "kar" or "ktr". A combination of types
    ''' or None gives "".
    ''' </summary>
    Public Shared Function ConvertType(ByVal type As AccountTypes) As String
        Select Case type
            Case AccountTypes.CostCenter : Return "kst"
            Case AccountTypes.CostType : Return "kar"
            Case AccountTypes.ProfitCenter : Return "ktr"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' The reverse of ConvertType, ignoring case. An unknown code gives None.
    ''' </summary>
    Friend Shared Function ToAccountType(ByVal code As String) As AccountTypes
        Select Case If(code, "").Trim().ToLowerInvariant()
            Case "kst" : Return AccountTypes.CostCenter
            Case "kar" : Return AccountTypes.CostType
            Case "ktr" : Return AccountTypes.ProfitCenter
            Case Else : Return AccountTypes.None
        End Select
    End Function

    ''' <summary>
    ''' The combo value is the account object itself, not its Id.
    ''' </summary>
    Public ReadOnly Property CboValueMember As Object Implements IComboBoxSource.CboValueMember
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property CboDisplayMember As String Implements IComboBoxSource.CboDisplayMember
        Get
            Return ToString()
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Each part is added only when it is not blank. Id "3000" with Name "Lohn" gives
        ' "3000 - Lohn".
        Dim ret As String = ""
        If Not String.IsNullOrWhiteSpace(Id) Then ret &= Id
        If Not String.IsNullOrWhiteSpace(Name) Then ret &= " - " & Name
        Return ret
    End Function

    ''' <summary>
    ''' Bindings on Method, DefaultAccount and CostCenterManager follow their key columns.
    ''' </summary>
    Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
        Select Case propertyName
            Case "MethodId"
                OnPropertyChanged("Method")
                OnPropertyChanged("DefaultAccount")
            Case "CostCenterManagerKey"
                OnPropertyChanged("CostCenterManager")
            Case "SubType"
                OnPropertyChanged("Category")
        End Select
        MyBase.OnPropertyChanged(propertyName)
    End Sub

    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function
    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function
    Protected Overrides Function Validating() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Accounts are the same when their Ids match, ignoring case. An exact type match is
    ''' required, so a PFTypeAccount never equals a plain Account.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Me.GetType().Equals(obj.GetType()) = False Then Return False

        Return Me.Id.ToUpperInvariant() = DirectCast(obj, Account).Id.ToUpperInvariant()
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.Id.ToUpperInvariant().GetHashCode()
    End Function
End Class
