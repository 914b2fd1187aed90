' Each row links one PFType to one Account, and stores each side's identifier as a string in
' PFTypeId and AccountId. Account is resolved on first read from the manager's Accounts table and
' cached in _account. The cache is dropped when AccountId changes, and when the subscribed account
' list is reset or gains or loses an item. PFType is looked up again on every read. Equals accepts
' either an id or a key as the stored identifier, while Compare orders by the raw strings.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Globalization
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

<DisplayName("PFTypeAccount")>
<Description("Tabelle: PFTypeAccount. Leistungstyp - Konto zuordnung")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="PFTypeAccount", DataTableName:="PFTAccounts", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Friend Class PFTAccount
    Inherits DataRowObject(Of Application)
    Implements IComparable(Of PFTAccount)

    ''' <summary>
    ''' Cache behind the Account property. Nothing means it is not yet resolved, so the next read
    ''' looks it up again.
    ''' </summary>
    Private _account As Account

    <DisplayName("Key")>
    <Description("Feld: pfta_key. Zusammengesetzer Schlüssel für Obolus. Bsp: 1_6_1")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="pfta_key", Usage:=Data.Usage.None, MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Key As String
        Get
            Return GetRowValue(Of String)("Key", "")
        End Get
    End Property

    <DisplayName("ID")>
    <Description("Feld: pfta_ID. 1")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="pfta_ID", Usage:=Data.Usage.None, IsPrimaryKey:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Id As Integer
        Get
            Return GetRowValue(Of Integer)("Id", 0)
        End Get
    End Property

    <DisplayName("PFType Fremdschlüssel")>
    <Description("Feld: pfta_PFTypeIDFS. 1_6_42")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="pfta_PFTypeIDFS", Usage:=Data.Usage.None, MaxLength:=20, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public Property PFTypeId As String
        Get
            Return GetRowValue(Of String)("PFTypeId", "")
        End Get
        Set(ByVal value As String)
            SetRowValue("PFTypeId", value)
        End Set
    End Property

    <DisplayName("Account Fremdschlüssel")>
    <Description("Feld: pfta_AccountIDFS. 1_1_6_900")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="pfta_AccountIDFS", Usage:=Data.Usage.None, MaxLength:=20, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public Property AccountId As String
        Get
            Return GetRowValue(Of String)("AccountId", "")
        End Get
        Set(ByVal value As String)
            SetRowValue("AccountId", value)
        End Set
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

    <Browsable(True)>
    <[ReadOnly](True)>
    Public ReadOnly Property Myself As PFTAccount
        Get
            Return Me
        End Get
    End Property

    ''' <summary>Creates new Instance</summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds a link from objects already in hand and throws ArgumentNullException if either is
    ''' Nothing. The type's integer Id is stored as invariant-culture text, so a type with Id 42
    ''' gives PFTypeId "42", which the PFType property later sends to ItemById.
    ''' </summary>
    Friend Sub New(ByVal app As Application, ByVal pfType As PFType, ByVal account As Account)
        If pfType Is Nothing Then Throw New ArgumentNullException("pfType")
        If account Is Nothing Then Throw New ArgumentNullException("account")

        SetManager(app)
        PFTypeId = pfType.Id.ToString(CultureInfo.InvariantCulture)
        AccountId = account.Id
        If pfType IsNot Nothing Then
            ' The subscription is on the account list of pfType's manager, not on app. Changes in
            ' that list are what invalidate this row's cached account.
            AddHandler pfType.Manager.Accounts.ListChanged, AddressOf Accounts_ListChanged
        End If
    End Sub

    ''' <summary>
    ''' A reset, addition or removal can change which Account the stored AccountId resolves to. So
    ''' the cache is dropped and listeners are told Account changed. ItemChanged and other change
    ''' kinds leave the cache alone.
    ''' </summary>
    Private Sub Accounts_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        Select Case e.ListChangedType
            Case ListChangedType.Reset, ListChangedType.ItemAdded, ListChangedType.ItemDeleted
                _account = Nothing
                Me.OnPropertyChanged("Account")
        End Select
    End Sub

    Public ReadOnly Property Account As Account
        Get
            ' A blank or whitespace AccountId resolves to Nothing without touching the cache or
            ' the manager.
            If String.IsNullOrWhiteSpace(AccountId) Then
                Return Nothing
            End If

            If _account Is Nothing Then
                ' AccountId is tried first as an account id and then as an account key, so either
                ' stored form resolves. A miss on both leaves the cache Nothing, and the lookup
                ' repeats on the next read.
                If _account Is Nothing Then _account = Manager.Accounts.ItemById(AccountId)
                If _account Is Nothing Then _account = Manager.Accounts.ItemByKey(AccountId)
            End If

            Return _account
        End Get
    End Property

    ''' <summary>
    ''' Not cached: every call looks up a numeric PFTypeId as a type id, anything else as a type
    ''' key.
    ''' </summary>
    Public ReadOnly Property PFType As PFType
        Get
            ' IsNumeric also accepts text such as "7.6", which CInt rounds to 8 before the id
            ' lookup.
            If IsNumeric(PFTypeId) Then Return Manager.PFTypes.ItemById(CInt(PFTypeId))
            Return Manager.PFTypes.ItemByKey(PFTypeId)
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns an empty string unless both sides resolve. Each property is read twice here, and
        ' PFType is looked up again on each read.
        If Account IsNot Nothing AndAlso PFType IsNot Nothing Then
            Return "'" & Account.ToString() & "' zugeordnet zu '" & PFType.ToString() & "'"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' No other table is touched when this row is deleted; success is always reported.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' No other table is touched when this row is saved; success is always reported.
    ''' </summary>
    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function Validating() As Boolean
        ' Earlier errors are cleared first, so each run reports only the empty identifiers found
        ' this time, each against its own column.
        ClearErrors()

        If String.IsNullOrEmpty(AccountId) Then
            SetColumnError("Konto Fehlt!", "Account")
        End If

        If String.IsNullOrEmpty(PFTypeId) Then
            SetColumnError("Leistungstyp Fehlt!", "PFType")
        End If

        Return False
    End Function

    ''' <summary>
    ''' A new AccountId makes the cached account stale, so the cache is dropped. An Account
    ''' notification is raised before the base notification for AccountId itself. The inner call
    ''' with "Account" falls through the Select straight to the base.
    ''' </summary>
    Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
        Select Case propertyName
            Case "AccountId"
                _account = Nothing
                OnPropertyChanged("Account")
        End Select
        MyBase.OnPropertyChanged(propertyName)
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Only objects of exactly the same runtime type can be equal, so a subclass instance never
        ' equals a PFTAccount.
        If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType()) Then
            Return False
        End If

        Dim p As PFTAccount = DirectCast(obj, PFTAccount)

        ' Here we want to compare keys
        If EqualsAccount(p) And EqualsPfType(p) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Only this row's Account is resolved. If it resolves, p matches when p's raw AccountId equals
    ''' that account's Id or its Key, ignoring case, so a row storing the id and a row storing the
    ''' key compare equal. If it does not resolve, the two raw AccountId strings are compared.
    ''' </summary>
    Private Function EqualsAccount(ByVal p As PFTAccount) As Boolean
        ' Check if compare is nothing
        If p Is Nothing Then Return False

        ' Check if Account exists in BO
        If Account IsNot Nothing Then
            ' Check if AccountID equals Guid
            If Not String.Equals(Account.Id, p.AccountId, StringComparison.OrdinalIgnoreCase) Then
                ' Check if AccountId equals Key
                If Not String.Equals(Account.Key, p.AccountId, StringComparison.OrdinalIgnoreCase) Then Return False
            End If
        Else
            ' AccountId can be account id (Guid) or key
            Return AccountId.Equals(p.AccountId, StringComparison.OrdinalIgnoreCase)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Works like EqualsAccount for the type side. With this row's PFType resolved, a numeric
    ''' p.PFTypeId is compared as an integer, so "042" matches Id 42; other text is compared with
    ''' the type's Key, ignoring case. With no resolved type, the raw strings are compared.
    ''' </summary>
    Private Function EqualsPfType(ByVal p As PFTAccount) As Boolean
        ' Check if compare is nothing
        If p Is Nothing Then Return False

        ' Check if PFType exists in BO
        If PFType IsNot Nothing Then
            ' If so, check if the current Id is numeric (Id or Key)
            If IsNumeric(p.PFTypeId) Then
                If Not Me.PFType.Id.Equals(CInt(p.PFTypeId)) Then Return False
            Else
                ' Check if PFTypeId equals Key
                If Not Me.PFType.Key.Equals(p.PFTypeId, StringComparison.OrdinalIgnoreCase) Then Return False
            End If
        Else
            Return PFTypeId.Equals(p.PFTypeId, StringComparison.OrdinalIgnoreCase)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns False when either argument is Nothing, both included, or when the runtime types
    ''' differ. Otherwise the instance Equals decides.
    ''' </summary>
    Public Shared Overloads Function Equals(ByVal a As Object, ByVal b As Object) As Boolean
        If b Is Nothing OrElse a Is Nothing OrElse Not a.GetType().Equals(b.GetType()) Then Return False
        Return DirectCast(a, PFTAccount).Equals(DirectCast(b, PFTAccount))
    End Function

    ''' <summary>
    ''' Hashes the resolved account's Id, or the raw AccountId, without regard to case, so
    ''' links that compare equal hash alike.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Dim acc As Account = Account
        ' If(acc.Id, "") keeps a resolved account with a Nothing Id from throwing.
        If acc IsNot Nothing Then Return If(acc.Id, "").ToUpperInvariant.GetHashCode
        Return AccountId.ToUpperInvariant.GetHashCode
    End Function

    ''' <summary>
    ''' Nothing sorts before any instance. Rows are then ordered by PFTypeId and then AccountId as
    ''' text, using current-culture case-insensitive comparison, so "10" sorts before "9".
    ''' </summary>
    Public Shared Shadows Function Compare(ByVal a As PFTAccount, ByVal b As PFTAccount) As Integer
        If a Is Nothing Then
            If b Is Nothing Then Return 0
            Return -1
        End If
        If b Is Nothing Then Return 1

        Dim i As Integer = String.Compare(a.PFTypeId, b.PFTypeId, StringComparison.CurrentCultureIgnoreCase)
        If (i <> 0) Then Return i
        Return String.Compare(a.AccountId, b.AccountId, StringComparison.CurrentCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' For a Nothing left operand, True exactly when the right operand is Nothing too.
    ''' </summary>
    Public Shared Operator =(ByVal objA As PFTAccount, ByVal objB As PFTAccount) As Boolean
        If objA Is Nothing Then Return objB Is Nothing
        Return objA.Equals(objB)
    End Operator

    ''' <summary>
    ''' For a Nothing left operand, True exactly when the right operand is not Nothing.
    ''' </summary>
    Public Shared Operator <>(ByVal objA As PFTAccount, ByVal objB As PFTAccount) As Boolean
        If objA Is Nothing Then Return objB IsNot Nothing
        Return Not objA.Equals(objB)
    End Operator

    ''' <summary>
    ''' Delegates to Compare, so sorting links uses the same PFTypeId-then-AccountId order as the
    ''' shared method.
    ''' </summary>
    Public Function CompareTo(other As PFTAccount) As Integer Implements IComparable(Of PFTAccount).CompareTo
        Return Compare(Me, other)
    End Function

End Class
