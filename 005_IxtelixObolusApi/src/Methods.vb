' Wraps the kos_met table of methods. Methods is a Table collection of Method row objects tied to
' an Application manager, with lookups by string Id, Key or Name and a subset filtered down to
' account pools. Each Method maps its columns through GetRowValue and SetRowValue and stores its
' four flags as integers converted through Application.ConvertBoolean. On first read it resolves
' each of its two account keys to an Account from Manager.Accounts and caches the result, and a
' change to a key clears that cache in OnPropertyChanged. Equality, hashing and ordering all use
' Id and ignore case.
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Ixtelix.Data
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Dal


''' <summary>
''' ClassInterfaceType.None with ComDefaultInterface exposes only IMethods to COM, and the Guid
''' fixes the class identity that COM clients see.
''' </summary>
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
<ComDefaultInterface(GetType(IMethods))> _
 <Guid("34560244-D5A8-49E0-98FE-38DAABF06938")> _
 <DisplayName("Methoden")> _
 <Description("Tabelle: kos_met")> _
 <GridEditableAttribute(False)> _
 <EntityClassMetadataAttribute(TableName:="kos_met", DataTableName:="Methods", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)> _
 Public Class Methods
  Inherits Table(Of Method, Application)
  Implements IMethods

  Friend Sub New(ByVal manager As Application)
	  MyBase.New(manager)
  End Sub

   Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
     MyBase.New(manager, noLoadData)
   End Sub

   ''' <summary>
   ''' Overloads without a delegate pass Nothing as getList so the base filters by expression; the
   ''' filter-only overload below passes an empty sort.
   ''' </summary>
   Friend Sub New(ByVal manager As Application, ByVal filterExpression As String, ByVal sort As String)
     MyBase.New(manager, Nothing, filterExpression, sort)
   End Sub

   Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
     MyBase.New(manager, Nothing, filterExpression, "")
   End Sub

   ''' <summary>
   ''' sourceList is cast to DataTableObject(Of Method) to match the base constructor's parameter
   ''' type.
   ''' </summary>
   Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of Method)), ByVal sort As String, ByVal sourceList As Methods)
     MyBase.New(manager, getList, sort, CType(sourceList, DataTableObject(Of Method)))
   End Sub

   Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of Method)), ByVal sourceList As Methods)
     MyBase.New(manager, getList, "", CType(sourceList, DataTableObject(Of Method)))
   End Sub

#Region "IMethods Members"
	''' <summary>
	''' The cast selects the base collection indexer instead of this private member, which only
	''' serves the COM interface.
	''' </summary>
	Private Overloads ReadOnly Property Item(ByVal index As Integer) As Method Implements IMethods.Item
		Get
			Return DirectCast(Me, Collections.ObjectModel.Collection(Of Method))(index)
		End Get
	End Property

	Private ReadOnly Property Count() As Integer Implements IMethods.Count
		Get
               Return MyBase.Count
           End Get
	End Property

	<Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!"), Browsable(False), [ReadOnly](True)> _
	Public Overloads ReadOnly Property Application() As Application Implements IMethods.Application
		Get
               Return MyBase.Manager
           End Get
	End Property

	''' <summary>
	''' Add and Remove are private and reachable only through IMethods; Remove casts to
	''' Collection(Of Method) so the call reaches the base method.
	''' </summary>
	Private Sub Add(ByVal item As Method) Implements IMethods.Add
		MyBase.Add(item)
	End Sub

	Private Sub Remove(ByVal item As Method) Implements IMethods.Remove
		DirectCast(Me, Collections.ObjectModel.Collection(Of Method)).Remove(item)
	End Sub

	''' <summary>
	''' Object.Equals on two strings compares them ordinally and with case, so unlike ItemById, "ab"
	''' does not find "AB". An empty collection returns Nothing before the scan.
	''' </summary>
	Public Function ItemByPk(ByVal id As String) As Method Implements IMethods.ItemByPk
           Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
       End Function

       ''' <summary>
       ''' Performs the same case-sensitive Id lookup as ItemByPk.
       ''' </summary>
       Public Function ItemByUk(ByVal id As String) As Method Implements IMethods.ItemByUk
           Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
       End Function

	Private Sub Requery() Implements IMethods.Requery
		MyBase.Requery()
	End Sub

	Private Overloads Function Save() As Boolean Implements IMethods.Save
		Return MyBase.Save(False)
	End Function

	''' <summary>
	''' Returns the non-generic enumerator of the base collection for the COM interface.
	''' </summary>
	Private Function GetEnumerator() As System.Collections.IEnumerator Implements IMethods.GetEnumerator
           Return DirectCast(Me, Collections.ObjectModel.Collection(Of Method)).GetEnumerator()
       End Function
#End Region

       ''' <summary>
       ''' Wraps an existing sequence of Method rows in a new collection; Filter_AccountPool uses
       ''' this overload for its query result.
       ''' </summary>
       Friend Sub New(ByVal app As Application, ByVal list As IEnumerable(Of Method))
		MyBase.New(app, list)
	End Sub

       Public ReadOnly Property ItemByKey(key As String) As Method Implements IMethods.ItemByKey
           Get
               Return FindByKey(key)
           End Get
       End Property

       Public ReadOnly Property ItemById(id As String) As Method Implements IMethods.ItemById
           Get
               Return FindById(id)
           End Get
       End Property

       ''' <summary>
       ''' Compares Key ordinally and ignores case; blank input returns Nothing at once, and rows
       ''' whose Key is Nothing are skipped.
       ''' </summary>
       Private Function FindByKey(key As String) As Method
           If String.IsNullOrWhiteSpace(key) Then Return Nothing

           For Each itm As Method In Me
               If itm.Key IsNot Nothing AndAlso itm.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then Return itm
           Next

           Return Nothing
       End Function

       ''' <summary>
       ''' Blank input and the literal "0" return Nothing before the scan, so a row whose Id is "0"
       ''' is never found here. Otherwise the comparison is ordinal and ignores case: "m1" finds the
       ''' first row with Id "M1".
       ''' </summary>
       Private Function FindById(id As String) As Method
           If String.IsNullOrWhiteSpace(id) Then Return Nothing
           If id = "0" Then Return Nothing

           For Each itm As Method In Me
               If itm.Id.Equals(id, StringComparison.OrdinalIgnoreCase) Then Return itm
           Next

           Return Nothing
       End Function

       ''' <summary>
       ''' Finds the first row whose Name matches ordinally and ignoring case; blank input returns
       ''' Nothing without a scan.
       ''' </summary>
       Function FindByName(name As String) As Method
           If String.IsNullOrWhiteSpace(name) Then Return Nothing

           For Each itm As Method In Me
               If itm.Name IsNot Nothing AndAlso itm.Name.Equals(name, StringComparison.OrdinalIgnoreCase) Then Return itm
           Next

           Return Nothing
       End Function

	''' <summary>
	''' The query uses VB And, so both conditions are evaluated for every row. The query is handed
	''' to the sequence constructor unevaluated, and that constructor decides when it runs; the
	''' current collection stays unchanged.
	''' </summary>
	Public Function Filter_AccountPool() As Methods

           'AccountPool: MethodType = AccountPool And Account2Key='kstktr'

           Return New Methods(
               Me.Manager,
               (From m In Me.Items
                Where m.Type = Ixtelix.Obolus.Api.MethodTypes.AccountPool And m.Account2Key = "kstktr"
                Select m)
               )

       End Function
   End Class

   <ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
   <ComDefaultInterface(GetType(IMethod))> _
   <Guid("A67BDAD0-3E4C-4E3C-A207-0D71E328FE28")> _
   <DisplayName("Methoden")> _
   <Description("Tabelle: kos_met")> _
   <GridEditableAttribute(False)> _
   <EntityClassMetadataAttribute(TableName:="kos_met", DataTableName:="Methods", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)> _
   Public Class Method
       Inherits DataRowObject(Of Application)
       Implements IMethod, IComparable(Of Method), Ixtelix.Core.IComboBoxSource

#Region "Properties"
       Public ReadOnly Property Key() As String Implements IMethod.Key
           Get
               Return GetRowValue(Of String)("Key", "")
           End Get
       End Property

       ''' <summary>
       ''' Unlike Key, Id can be set, and it reads as the empty string when the fallback applies.
       ''' </summary>
       Public Property Id() As String Implements IMethod.Id
           Get
               Return GetRowValue(Of String)("Id", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("Id", Value)
           End Set
       End Property

       Public Property Name() As String Implements IMethod.Name
           Get
               Return GetRowValue(Of String)("Name", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("Name", Value)
           End Set
       End Property

       Public Property Description() As String Implements IMethod.Description
           Get
               Return GetRowValue(Of String)("Description", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("Description", Value)
           End Set
       End Property

       ''' <summary>
       ''' MethodTypes.None is the fallback when the row yields no value; Filter_AccountPool selects
       ''' on this column.
       ''' </summary>
       Public Property Type() As MethodTypes Implements IMethod.Type
           Get
               Return GetRowValue(Of MethodTypes)("Type", MethodTypes.None)
           End Get
           Set(ByVal Value As MethodTypes)
               SetRowValue(Of MethodTypes)("Type", Value)
           End Set
       End Property

       ''' <summary>
       ''' Caches the account resolved from Account1Key; Nothing means it has not been looked up yet
       ''' or was cleared by a change to the key.
       ''' </summary>
       Private _account1 As Account
       Public Property Account1Key() As String Implements IMethod.Account1Key
           Get
               Return GetRowValue(Of String)("Account1Key", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("Account1Key", Value)
           End Set
       End Property

       Private _account2 As Account
       Public Property Account2Key() As String Implements IMethod.Account2Key
           Get
               Return GetRowValue(Of String)("Account2Key", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("Account2Key", Value)
           End Set
       End Property

       ''' <summary>
       ''' The flag is stored as an integer column with 0 as the read fallback, and
       ''' Application.ConvertBoolean translates it in both directions; the other three flags work
       ''' the same way.
       ''' </summary>
       Public Property JournalisationFlag() As Boolean Implements IMethod.JournalisationFlag
           Get
               Return Application.ConvertBoolean(GetRowValue(Of Integer)("JournalisationFlag", 0))
           End Get
           Set(ByVal Value As Boolean)
               SetRowValue(Of Integer)("JournalisationFlag", Application.ConvertBoolean(Value))
           End Set
       End Property

       Public Property FibuFlag() As Boolean Implements IMethod.FibuFlag
           Get
               Return Application.ConvertBoolean(GetRowValue(Of Integer)("FibuFlag", 0))
           End Get
           Set(ByVal Value As Boolean)
               SetRowValue(Of Integer)("FibuFlag", Application.ConvertBoolean(Value))
           End Set
       End Property

       Public Property KoreFlag() As Boolean Implements IMethod.KoreFlag
           Get
               Return Application.ConvertBoolean(GetRowValue(Of Integer)("KoreFlag", 0))
           End Get
           Set(ByVal Value As Boolean)
               SetRowValue(Of Integer)("KoreFlag", Application.ConvertBoolean(Value))
           End Set
       End Property

       Public Property AnbuFlag() As Boolean Implements IMethod.AnbuFlag
           Get
               Return Application.ConvertBoolean(GetRowValue(Of Integer)("AnbuFlag", 0))
           End Get
           Set(ByVal Value As Boolean)
               SetRowValue(Of Integer)("AnbuFlag", Application.ConvertBoolean(Value))
           End Set
       End Property

       Public Overloads ReadOnly Property Application() As Application Implements IMethod.Application
           Get
               Return Me.Manager
           End Get
       End Property

       ''' <summary>
       ''' Returns the instance itself as a browsable, read-only property.
       ''' </summary>
       <Browsable(True)> _
       <[ReadOnly](True)> _
       Public ReadOnly Property Myself() As Method
           Get
               Return Me
           End Get
       End Property

#End Region

	Public Sub New()
	End Sub

	''' <summary>
	''' Each part is added only when it is not blank: Id "A1" with Name "Cash" gives "A1 - Cash", a
	''' blank Id with Name "Cash" gives " - Cash", and both blank give "".
	''' </summary>
	Public Overrides Function ToString() As String
		Dim ret As String = ""
		If Not String.IsNullOrWhiteSpace(Id) Then ret &= Id
		If Not String.IsNullOrWhiteSpace(Name) Then ret &= " - " & Name
		Return ret
	End Function

	''' <summary>
	''' The first read looks the account up by Account1Key in Manager.Accounts and caches it; when
	''' that lookup returns Nothing, the next read tries again. Setting requires an instance, and
	''' only its Key is written to Account1Key, while the cache is cleared only when
	''' OnPropertyChanged receives "Account1Key".
	''' </summary>
	Public Property Account1() As Account
		Get
			If _account1 Is Nothing Then
                   _account1 = Manager.Accounts.ItemByKey(Account1Key)
               End If
               Return _account1
           End Get
		Set(ByVal value As Account)
			If value Is Nothing Then Throw New ArgumentException("Objekt muss instanziert sein!", "value")
               Account1Key = value.Key
           End Set
	End Property

	''' <summary>
	''' Works like Account1, but on Account2Key and the _account2 cache.
	''' </summary>
	Public Property Account2() As Account
		Get
			If _account2 Is Nothing Then
                   _account2 = Manager.Accounts.ItemByKey(Account2Key)
               End If
               Return _account2
           End Get
		Set(ByVal value As Account)
			If value Is Nothing Then Throw New ArgumentException("Objekt muss instanziert sein!", "value")
               Account2Key = value.Key
           End Set
	End Property

	''' <summary>
	''' For combo boxes, the value is the row object itself and the display text is ToString.
	''' </summary>
	Public ReadOnly Property CboValueMember As Object Implements Core.IComboBoxSource.CboValueMember
		Get
			Return Me
		End Get
	End Property
	Public ReadOnly Property CboDisplayMember As String Implements Core.IComboBoxSource.CboDisplayMember
		Get
			Return ToString()
		End Get
       End Property

	''' <summary>
	''' A change to a key clears the matching cached Account, so the next read resolves the new key,
	''' and also raises a change for the Account property. That nested call comes back through this
	''' override, matches no case and reaches the base; the base then receives the original name
	''' last.
	''' </summary>
	Protected Overrides Sub OnPropertyChanged(propertyName As String)
		Select Case propertyName
               Case "Account1Key"
                   _account1 = Nothing
                   OnPropertyChanged("Account1")
               Case "Account2Key"
                   _account2 = Nothing
                   OnPropertyChanged("Account2")
           End Select
           MyBase.OnPropertyChanged(propertyName)
       End Sub

       ''' <summary>
       ''' A method carries no dependent data, so both hooks report success without doing anything.
       ''' </summary>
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
       ''' The runtime types must match exactly, and the Ids are compared after invariant
       ''' upper-casing, so Ids "m1" and "M1" make two rows equal.
       ''' </summary>
       Public Overloads Overrides Function Equals(ByVal [obj] As Object) As Boolean

           If [obj] Is Nothing OrElse Me.[GetType]().Equals([obj].[GetType]()) = False Then
               Return False
           End If

           Dim other As Method = DirectCast([obj], Method)

           Return Me.Id.ToUpperInvariant() = other.Id.ToUpperInvariant()

       End Function
       ''' <summary>
       ''' Because b is checked first, two Nothing arguments give False here, while the = operator
       ''' gives True for them.
       ''' </summary>
       Public Overloads Shared Function Equals(ByVal a As Object, ByVal b As Object) As Boolean
           If b Is Nothing Then
               'This Dispatch points to TObject. if b or a is nothing  then the compare methon will fail
               'Therefore it is a good idea to return false if b is Nothing-
               Return False
           ElseIf a Is Nothing OrElse a.[GetType]().Equals(b.[GetType]()) = False Then
               Return False
           End If
           Return DirectCast(a, Method).Equals(DirectCast(b, Method))
       End Function
       ''' <summary>
       ''' Upper-casing before hashing keeps the hash consistent with Equals, so "m1" and "M1" hash
       ''' the same.
       ''' </summary>
       Public Overrides Function GetHashCode() As Integer
           Return Me.Id.ToUpperInvariant().GetHashCode()
       End Function
       ''' <summary>
       ''' Nothing sorts before any instance and two Nothings compare as 0; otherwise rows are
       ''' ordered by Id under current-culture rules that ignore case.
       ''' </summary>
       Public Shared Shadows Function Compare(a As Method, b As Method) As Integer
           If a Is Nothing Then
               If b Is Nothing Then
                   Return 0
               End If
               Return -1
           ElseIf b Is Nothing Then
               Return 1
           End If
           Return [String].Compare(a.Id, b.Id, StringComparison.CurrentCultureIgnoreCase)
       End Function
       ''' <summary>
       ''' Two Nothing operands are equal; otherwise Equals decides, and it returns False when the
       ''' right operand is Nothing.
       ''' </summary>
       Public Shared Operator =(objA As Method, objB As Method) As Boolean
           If objA Is Nothing Then
               Return objB Is Nothing
           End If
           Return objA.Equals(objB)
       End Operator
       Public Shared Operator <>(objA As Method, objB As Method) As Boolean
           If objA Is Nothing Then
               Return objB IsNot Nothing
           End If
           Return Not objA.Equals(objB)
       End Operator

       ''' <summary>
       ''' List sorting through IComparable uses Compare, so it orders rows by Id and ignores case.
       ''' </summary>
       Public Function CompareTo(other As Method) As Integer Implements IComparable(Of Method).CompareTo
           Return Method.Compare(Me, other)
       End Function
   End Class
