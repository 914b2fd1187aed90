' Holds the PFEntry rows as a table bound to an Application manager, and defines the row type
' itself. PFEntries finds rows by scanning them in order by id, key, account and period. It also
' builds filtered child tables from deferred queries over itself, passing itself as the source
' list. PFEntry reads and writes its fields through the row storage. It resolves its Account and
' PFType lazily through Manager and caches them until the underlying id strings change. Equality,
' hashing and sorting all rest on period, account id and type id, the same three fields ItemByUk
' matches; the numeric Id takes no part.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices
Imports Ixtelix.Ces
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal
Imports Ixtelix.TextTranslation


''' <summary>
''' COM-visible table of PFEntry rows whose IPFEntries members are private delegating members, so
''' they are reached through the interface.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IPFEntries))>
<Guid("38E236F7-9B03-4354-A2DD-2103B99D9986")>
<ComponentModel.DisplayName("Leistungsdaten")>
<ComponentModel.Description("Tabelle: PFEntry. Die erfassten Daten")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="PFEntry", DataTableName:="PFEntries", ConflictOption:=System.Data.ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class PFEntries
  Inherits Dal.Table(Of PFEntry, Application)
  Implements IPFEntries

  ''' <summary>
  ''' The constructors forward to the base table. The filter-expression forms pass Nothing as the
  ''' list source. The getList forms take a query and the table it was derived from, as the Filter
  ''' methods below use them.
  ''' </summary>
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

  Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of PFEntry)), ByVal sort As String, ByVal sourceList As PFEntries)
    MyBase.New(manager, getList, sort, sourceList)
  End Sub

  Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of PFEntry)), ByVal sourceList As PFEntries)
    MyBase.New(manager, getList, "", sourceList)
  End Sub

  Private ReadOnly Property ItemAt(ByVal index As Integer) As PFEntry Implements IPFEntries.Item
    Get
      Return MyBase.Item(index)
    End Get
  End Property

  Private ReadOnly Property ItemCount As Integer Implements IPFEntries.Count
    Get
      Return MyBase.Count
    End Get
  End Property

  ''' <summary>
  ''' Kept only as an alias of Manager and hidden from designers and grids.
  ''' </summary>
  <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf &
            "Please use the ""Manager"" property from now on!")>
  <ComponentModel.Browsable(False)>
  <ComponentModel.ReadOnly(True)>
  Public Shadows ReadOnly Property Application As Application
    Get
      Return Manager
    End Get
  End Property

  Private Shadows Sub Add(ByVal entry As PFEntry) Implements IPFEntries.Add
    MyBase.Add(entry)
  End Sub

  Private Shadows Sub Remove(ByVal entry As PFEntry) Implements IPFEntries.Remove
    MyBase.Remove(entry)
  End Sub

  Public Function ItemByPk(ByVal id As Integer) As PFEntry
    ' Scans the rows and returns the first whose Id equals id; Object.Equals compares the boxed
    ' integers by value. An empty table returns Nothing without scanning.
    Return If(Count > 0, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault(), Nothing)
  End Function
  Public Function ItemByUk(ByVal periodValue As Integer, ByVal pFTypeId As String, ByVal accountId As String) As PFEntry
    ' Matches the unique key exactly, with case-sensitive strings, unlike Equals, which ignores
    ' case. Example: (3, "1_6_42", "1_1_6_900") finds only a row holding exactly those three
    ' values.
    Return If(Count > 0, Me.Where(Function(itm) Object.Equals(itm.PeriodValue, periodValue) And Object.Equals(itm.PFTypeId, pFTypeId) And Object.Equals(itm.AccountId, accountId)).FirstOrDefault(), Nothing)
  End Function

  Private Sub Reload() Implements IPFEntries.Requery
    MyBase.Requery()
  End Sub

  Private Function Save() As Boolean Implements IPFEntries.Save
    Return MyBase.Save(False)
  End Function

  Private Function IPFEntries_GetEnumerator() As IEnumerator Implements IPFEntries.GetEnumerator
    Return MyBase.GetEnumerator
  End Function

  ''' <summary>
  ''' PFEntry mit der angegebenen <see cref="PFEntry.Id">Id</see> abrufen
  ''' </summary>
  Public Shadows ReadOnly Property ItemById(ByVal id As Integer) As PFEntry
    Get
      Return FindById(id)
    End Get
  End Property

  ''' <summary>
  ''' PFEntry mit dem angegebenen <see cref="PFEntry.Key">Key</see> abrufen
  ''' </summary>
  Public Shadows ReadOnly Property ItemByKey(ByVal key As String) As PFEntry
    Get
      Return FindByKey(key)
    End Get
  End Property

  ''' <summary>
  ''' Returns the first row whose Key matches by ordinal comparison ignoring case. A null, empty or
  ''' whitespace key returns Nothing without scanning, and rows with a null Key are skipped.
  ''' </summary>
  Private Function FindByKey(ByVal key As String) As PFEntry
    If String.IsNullOrWhiteSpace(key) Then Return Nothing
    For Each entry In Me
      If entry.Key IsNot Nothing AndAlso entry.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
        Return entry
      End If
    Next
    Return Nothing
  End Function

  Private Function FindById(ByVal id As Integer) As PFEntry
    ' Only positive ids are looked up, so 0, which Id reports as its fallback, and negative values
    ' return Nothing at once.
    If id <= 0 Then Return Nothing
    For Each entry In Me
      If entry.Id = id Then
        Return entry
      End If
    Next
    Return Nothing
  End Function

  Friend Function FindByAccountAndPeriod(ByVal account As Account, ByVal period As Integer) As PFEntry
    If account Is Nothing Then Return Nothing
    For Each entry In Me
      ' A row matches when its Account resolves, its stored AccountId equals either the account's
      ' Key or its Id (AccountId may hold either form), and its PeriodValue equals period. Reading
      ' entry.Account here triggers PFEntry's lazy lookup and caching.
      If (entry.Account IsNot Nothing AndAlso (entry.AccountId = account.Key Or entry.AccountId = account.Id)) And entry.PeriodValue = period Then Return entry
    Next
    Return Nothing
  End Function

  Public Function FilterByPeriodicityAndAccount(ByVal periodicity As Periodicity, ByVal account As Account) As PFEntries

    ' A missing account is rejected with a message from GetLabelsMessages, with the literal text
    ' as fallback.
    If account Is Nothing Then Throw New ArgumentException(GetLabelsMessages.GetLabel(14, 1, "Das Konto wurde nicht instanziert!"), NameOf(account))

    ' The query is wrapped in a lambda and handed to the new table along with this table as
    ' source, so it runs when the new table calls it, not here. It keeps rows whose PFType
    ' resolves, whose type has the given periodicity, and whose AccountId equals the account's Key
    ' or Id. These are ordered by type name, then period: type "A" periods 1 and 2 come before
    ' type "B" period 1.
    Return New PFEntries(Manager, Function() (From entry In Me
                                              Where entry.PFType IsNot Nothing AndAlso entry.PFType.Period = periodicity AndAlso (entry.AccountId = account.Key OrElse entry.AccountId = account.Id)
                                              Order By entry.PFType.Name, entry.PeriodValue), Me)
  End Function

  Friend Function FilterExcessEntries(ByVal periodicity As Periodicity, ByVal type As PFType) As PFEntries
    If type Is Nothing Then Throw New ArgumentException("Type is Nothing")
    ' Keeps rows whose resolved type has a Period greater than periodicity and equals type under
    ' the PFType = operator. Evaluation is deferred to the new table, as in
    ' FilterByPeriodicityAndAccount.
    Return New PFEntries(Manager, Function() (From entry In Me
                                              Where entry.PFType IsNot Nothing AndAlso entry.PFType.Period > periodicity And entry.PFType = type), Me)
  End Function
End Class

''' <summary>
''' One recorded value for an account, a type and a period. The field properties go through the row
''' storage by property name, while Account and PFType are derived objects cached in _account and
''' _pfType.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IPFEntry))>
<Guid("DE3DEF08-2F2D-464A-8CC9-E5F91ECE854B")>
<ComponentModel.DisplayName("Leistungsdaten")>
<ComponentModel.Description("Tabelle: PFEntry. Die erfassten Daten")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="PFEntry", DataTableName:="PFEntries", ConflictOption:=System.Data.ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class PFEntry
  Inherits Ixtelix.Data.DataRowObject(Of Application)
  Implements IPFEntry, IComparable(Of PFEntry)

  ''' <summary>
  ''' Caches for the resolved objects; Nothing means not yet resolved. OnPropertyChanged clears them
  ''' when the matching id string changes.
  ''' </summary>
  Private _account As Account
  Private _pfType As PFType

  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="pfen_key", Usage:=Usage.Default, MaxLength:=20)>
  <ComponentModel.Browsable(True)>
  <Editable(True)>
  <ComponentModel.DisplayName("Key")>
  <ComponentModel.Description("Feld: pfen_key. Zusammengesetzer Schlüssel für Obolus. Bsp: 1_6_1")>
  Public ReadOnly Property Key As String
    Get
      ' Each getter hands GetRowValue a default matching its type: "" for strings, 0 for numbers
      ' and a fixed date for CreationDate.
      Return GetRowValue("Key", "")
    End Get
  End Property

  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="pfen_ID", Usage:=Usage.Default, IsPrimaryKey:=True)>
  <ComponentModel.Browsable(True)>
  <Editable(True)>
  <ComponentModel.DisplayName("ID")>
  <ComponentModel.Description("Feld: pfen_ID. 1")>
  Public ReadOnly Property Id As Integer
    Get
      ' The primary key, read-only here; its default of 0 is what FindById rejects.
      Return GetRowValue("Id", 0)
    End Get
  End Property

  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="pfen_PeriodValue", Usage:=Usage.Default, IsUnique:=True)>
  <ComponentModel.Browsable(True)>
  <Editable(True)>
  <ComponentModel.DisplayName("Periode")>
  <ComponentModel.Description("Feld: pfen_PeriodValue. 1 (= Januar), 2 (= Februar), usw.")>
  Public Property PeriodValue As Integer
    Get
      ' Part of the key used by Equals, GetHashCode, Compare and ItemByUk; Validating flags values
      ' below 1.
      Return GetRowValue("PeriodValue", 0)
    End Get
    Set(value As Integer)
      SetRowValue("PeriodValue", value)
    End Set
  End Property

  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="pfen_CreationDate", Usage:=Usage.Default)>
  <ComponentModel.Browsable(True)>
  <Editable(True)>
  <ComponentModel.DisplayName("Erstellungsdatum")>
  <ComponentModel.Description("Feld: pfen_CreationDate. 01.01.2011")>
  Public Property CreationDate As Date
    Get
      Return GetRowValue("CreationDate", New Date(1900, 1, 1))
    End Get
    Set(value As Date)
      SetRowValue("CreationDate", value)
    End Set
  End Property

  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="pfen_Value", Usage:=Usage.Default)>
  <ComponentModel.Browsable(True)>
  <Editable(True)>
  <ComponentModel.DisplayName("Eingegebener Wert")>
  <ComponentModel.Description("Feld: pfen_Value. 50 (z.Bsp. Franken, Kilogramm, usw.)")>
  Public Property Value As Double
    Get
      ' Validating flags values below 1, so 0.5 is reported as missing just like 0.
      Return GetRowValue("Value", 0.0)
    End Get
    Set(value As Double)
      SetRowValue("Value", value)
    End Set
  End Property

  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="pfen_PFTypeIDFS", Usage:=Usage.Default, MaxLength:=20, IsUnique:=True)>
  <ComponentModel.Browsable(True)>
  <Editable(True)>
  <ComponentModel.DisplayName("PFType Fremdschlüssel")>
  <ComponentModel.Description("Feld: pfen_PFTypeIDFS. 1_6_42")>
  Public Property PFTypeId As String
    Get
      ' Holds either the type's numeric Id as invariant text or the type's key; the PFType getter
      ' tells them apart with IsNumeric.
      Return GetRowValue("PFTypeId", "")
    End Get
    Set(value As String)
      SetRowValue("PFTypeId", value)
    End Set
  End Property

  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="pfen_AccountIDFS", Usage:=Usage.Default, MaxLength:=20, IsUnique:=True)>
  <ComponentModel.Browsable(True)>
  <Editable(True)>
  <ComponentModel.DisplayName("Account Fremdschlüssel")>
  <ComponentModel.Description("Feld: pfen_AccountIDFS. 1_1_6_900")>
  Public Property AccountId As String
    Get
      ' Holds either an account's Id or its Key; the Account getter and the table lookups try both
      ' forms.
      Return GetRowValue("AccountId", "")
    End Get
    Set(value As String)
      SetRowValue("AccountId", value)
    End Set
  End Property

  <ComponentModel.Browsable(False)>
  <ComponentModel.ReadOnly(True)>
  <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf &
            "Please use the ""Manager"" property from now on!")>
  Public ReadOnly Property Application As Application
    Get
      Return Manager
    End Get
  End Property

  <ComponentModel.Browsable(True)>
  <ComponentModel.ReadOnly(True)>
  Public ReadOnly Property Myself As PFEntry
    Get
      Return Me
    End Get
  End Property

  Public Sub New()

  End Sub

  Public Property Account As Account
    Get
      ' Resolved on first read. ItemById is tried first and ItemByKey second, because AccountId
      ' may contain either form. If both fail, the cache stays Nothing and the lookup is repeated
      ' on the next read.
      If _account Is Nothing Then
        If _account Is Nothing Then _account = Manager.Accounts.ItemById(AccountId)
        If _account Is Nothing Then _account = Manager.Accounts.ItemByKey(AccountId)
      End If
      Return _account
    End Get
    Set(value As Account)
      ' AccountId is written before the cache is set, so a cache reset raised by the AccountId
      ' change cannot discard the new object.
      If value IsNot Nothing Then AccountId = value.Id
      _account = value
    End Set
  End Property

  Public Property PFType As PFType
    Get
      If _pfType Is Nothing Then
        ' A purely numeric PFTypeId such as "42" is converted and looked up by Id, while text like
        ' "1_6_42" fails IsNumeric and is looked up by key. An unresolved type is retried on every
        ' read.
        If IsNumeric(PFTypeId) Then
          If _pfType Is Nothing Then _pfType = Manager.PFTypes.ItemById(CInt(PFTypeId))
        Else
          If _pfType Is Nothing Then _pfType = Manager.PFTypes.ItemByKey(PFTypeId)
        End If
      End If
      Return _pfType
    End Get
    Set(value As PFType)
      ' Written as invariant-culture text so that the getter's IsNumeric and CInt path reads it
      ' back as the same Id.
      If value IsNot Nothing Then PFTypeId = value.Id.ToString(System.Globalization.CultureInfo.InvariantCulture)
      _pfType = value
    End Set
  End Property

  Protected Overrides Sub OnPropertyChanged(propertyName As String)
    Select Case propertyName
      ' Changing an id string drops the cached object and raises a change for the derived property
      ' too, so listeners refresh Account or PFType. The base notification for the original name
      ' follows.
      Case "AccountId" : _account = Nothing : OnPropertyChanged("Account")
      Case "PFTypeId" : _pfType = Nothing : OnPropertyChanged("PFType")
    End Select
    MyBase.OnPropertyChanged(propertyName)
  End Sub

  Public Overrides Function ToString() As String
    Dim sb As New Text.StringBuilder
    ' The type and account parts are added only when they resolve, so an unresolved entry shows
    ' just its Value, formatted in the current culture.
    sb.Append(Value)
    If PFType IsNot Nothing Then sb.Append(" '" & PFType.ToString() & "'")
    If Account IsNot Nothing Then sb.Append(" bei KST/KTR '" & Account.ToString() & "'")
    Return sb.ToString
  End Function

  Protected Overrides Function DeleteReferenceData() As Boolean
    ' An entry keeps no dependent data, so both reference-data hooks do nothing and report True.
    Return True
  End Function

  Protected Overrides Function SaveReferenceData() As Boolean
    Return True
  End Function

  Protected Overrides Function Validating() As Boolean

    ' All four checks run, so several column errors can be set at once. The account and type
    ' errors are attached to the names "Account" and "PFType", not to the id properties.
    If PeriodValue < 1 Then SetColumnError(GetLabelsMessages.GetLabel(13, 3, "Es wurde keine Periode angegeben!"), "PeriodValue")
    If Value < 1 Then SetColumnError(GetLabelsMessages.GetLabel(13, 4, "Es wurde kein Wert erfasst!"), "Value")
    If String.IsNullOrEmpty(AccountId) Then SetColumnError(GetLabelsMessages.GetLabel(13, 5, "Es wurde kein Konto angegeben!"), "Account")
    If String.IsNullOrEmpty(PFTypeId) Then SetColumnError(GetLabelsMessages.GetLabel(13, 6, "Es wurde kein Leistungstyp angegeben!"), "PFType")


    Return False
  End Function

  Public Overrides Function Equals(obj As Object) As Boolean
    ' Entries are equal when they share the runtime type, PeriodValue, AccountId and PFTypeId,
    ' with strings compared ignoring case; Id, Value and CreationDate are ignored. Example: (1,
    ' "x", "T") and (1, "X", "t") with different Ids are equal.
    If (obj Is Nothing) OrElse Not Me.GetType().Equals(obj.GetType()) Then
      Return False
    Else
      Dim other As PFEntry = DirectCast(obj, PFEntry)

      If Not (PeriodValue = other.PeriodValue) Then
        Return False
      End If
      If Not (String.Equals(AccountId, other.AccountId, StringComparison.OrdinalIgnoreCase)) Then
        Return False
      End If


      Return String.Equals(PFTypeId, other.PFTypeId, StringComparison.OrdinalIgnoreCase)
    End If
  End Function

  Overloads Shared Function Equals(a As Object, b As Object) As Boolean
    ' Unlike the = operator, this returns False when either argument is Nothing, even when both
    ' are.
    If b Is Nothing OrElse a Is Nothing OrElse Not (a.GetType().Equals(b.GetType())) Then
      Return False
    Else
      Return DirectCast(a, PFEntry).Equals(DirectCast(b, PFEntry))
    End If
  End Function

  Public Overrides Function GetHashCode() As Integer
    ' Combines the three fields Equals uses, with case-insensitive string hashes and Nothing
    ' treated as "", so equal entries hash alike. The fields are writable, so changing one alters
    ' the hash of an entry already held in a hashed collection.
    Return PeriodValue.GetHashCode() Xor StringComparer.OrdinalIgnoreCase.GetHashCode(If(AccountId, "")) Xor StringComparer.OrdinalIgnoreCase.GetHashCode(If(PFTypeId, ""))
  End Function

  Public Shared Function Compare(ByVal a As PFEntry, ByVal b As PFEntry) As Integer

    ' Nothing sorts before any entry, and two Nothings are equal. Otherwise the order is PFTypeId,
    ' then AccountId, both culture-aware and case-insensitive, then PeriodValue. Two entries of
    ' the same type and account with periods 3 and 1 sort as 1, 3.
    If a Is Nothing Then
      If b Is Nothing Then
        Return 0
      Else
        Return -1
      End If
    Else
      If b Is Nothing Then
        Return 1
      Else
        Dim retval As Integer = String.Compare(a.PFTypeId, b.PFTypeId, StringComparison.CurrentCultureIgnoreCase)
        If retval <> 0 Then Return retval
        retval = String.Compare(a.AccountId, b.AccountId, StringComparison.CurrentCultureIgnoreCase)
        If retval <> 0 Then Return retval
        Return a.PeriodValue.CompareTo(b.PeriodValue)

      End If
    End If

  End Function

  ''' <summary>
  ''' Nothing = Nothing is True, and Nothing &lt;&gt; x is True for any x that is not Nothing.
  ''' </summary>
  Public Shared Operator =(ByVal objA As PFEntry, ByVal objB As PFEntry) As Boolean
    If objA Is Nothing Then
      Return objB Is Nothing
    Else
      Return objA.Equals(objB)
    End If
  End Operator

  Public Shared Operator <>(ByVal objA As PFEntry, ByVal objB As PFEntry) As Boolean
    If objA Is Nothing Then Return objB IsNot Nothing
    Return Not objA.Equals(objB)
  End Operator

  Public Function CompareTo(other As PFEntry) As Integer Implements IComparable(Of PFEntry).CompareTo
    ' Gives sorting through IComparable the same order as Compare.
    Return Compare(Me, other)
  End Function
End Class
