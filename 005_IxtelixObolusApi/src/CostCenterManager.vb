' Wraps the kos_ksl table of cost center managers. CostCenterManagers is a Table collection of
' CostCenterManager row objects, and both are bound to an Application that serves as their
' manager. The collection is built through Friend constructors that pass a filter, a sort or a
' list-producing delegate to the Table base, and it finds rows by integer Id or by Key with linear
' scans. Each CostCenterManager reads and writes its columns through GetRowValue and SetRowValue,
' bases equality and hashing on Id, and orders by Code. Both classes reach COM clients only
' through their default interfaces.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

   ''' <summary>
   ''' Enthält alle Kostenstellenleiter
   ''' </summary>
<ComVisible(True)> _
   <ClassInterface(ClassInterfaceType.None)> _
   <ComDefaultInterface(GetType(ICostCenterManagers))> _
   <Guid("0FFFCEA4-4811-4A9E-9177-FEEF1DAA8202")> _
   <DisplayName("Kostenstellenleiter")> _
   <Description("Tabelle: kos_ksl")> _
   <GridEditableAttribute(False)> _
   <EntityClassMetadataAttribute(TableName:="kos_ksl", DataTableName:="CostCenterManagers", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)> _
   Public Class CostCenterManagers
       Inherits Table(Of CostCenterManager, Application)
       Implements ICostCenterManagers

       Friend Sub New(ByVal manager As Application)
           MyBase.New(manager)
       End Sub

       ''' <summary>
       ''' noLoadData goes straight to the base constructor, which decides whether rows are loaded.
       ''' </summary>
       Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
           MyBase.New(manager, noLoadData)
       End Sub

       ''' <summary>
       ''' Overloads without a delegate pass Nothing as getList, so the base works from
       ''' filterExpression alone; the filter-only overload below passes an empty sort string.
       ''' </summary>
       Friend Sub New(ByVal manager As Application, ByVal filterExpression As String, ByVal sort As String)
           MyBase.New(manager, Nothing, filterExpression, sort)
       End Sub

       Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
           MyBase.New(manager, Nothing, filterExpression, "")
       End Sub

       ''' <summary>
       ''' Builds a collection from the getList delegate together with sourceList, which is cast to
       ''' DataTableObject(Of CostCenterManager) to match the base constructor's parameter.
       ''' </summary>
       Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of CostCenterManager)), ByVal sort As String, ByVal sourceList As CostCenterManagers)
           MyBase.New(manager, getList, sort, CType(sourceList, DataTableObject(Of CostCenterManager)))
       End Sub

       Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of CostCenterManager)), ByVal sourceList As CostCenterManagers)
           MyBase.New(manager, getList, "", CType(sourceList, DataTableObject(Of CostCenterManager)))
       End Sub

#Region "ICostCenterManagers Members"

       ''' <summary>
       ''' The cast reaches the indexer of Collection(Of CostCenterManager) rather than this private
       ''' Item, which exists only for the COM interface; an index outside the range makes that
       ''' indexer throw ArgumentOutOfRangeException.
       ''' </summary>
       Private Overloads ReadOnly Property Item(ByVal index As Integer) As CostCenterManager Implements ICostCenterManagers.Item
           Get
               Return DirectCast(Me, System.Collections.ObjectModel.Collection(Of CostCenterManager))(index)
           End Get
       End Property

       Private Overloads ReadOnly Property Count() As Integer Implements ICostCenterManagers.Count
           Get
               Return MyBase.Count
           End Get
       End Property

       ''' <summary>
       ''' Kept for ICostCenterManagers and returns the same object as Manager.
       ''' </summary>
       <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!")> _
       <Browsable(False)> _
       <[ReadOnly](True)> _
       Public Overloads ReadOnly Property Application As Application Implements ICostCenterManagers.Application
           Get
               Return MyBase.Manager
           End Get
       End Property

       Private Sub Add(ByVal item As CostCenterManager) Implements ICostCenterManagers.Add
           MyBase.Add(item)
       End Sub

       Private Sub Remove(ByVal item As CostCenterManager) Implements ICostCenterManagers.Remove
           ' The cast calls the collection's own Remove, so this private member, which exists only
           ' for the interface, does not resolve to itself.
           DirectCast(Me, System.Collections.ObjectModel.Collection(Of CostCenterManager)).Remove(item)
       End Sub

       ''' <summary>
       ''' Object.Equals boxes both integers and compares their values. An empty collection returns
       ''' Nothing before any scan, and when Ids repeat the first row in collection order wins.
       ''' </summary>
       Public Function ItemByPk(ByVal id As Integer) As CostCenterManager Implements ICostCenterManagers.ItemByPk
           Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
       End Function

       ''' <summary>
       ''' Performs the same Id lookup as ItemByPk.
       ''' </summary>
       Public Function ItemByUk(ByVal id As Integer) As CostCenterManager Implements ICostCenterManagers.ItemByUk
           Return If(Me.Count <= 0, Nothing, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault())
       End Function

       Private Sub Requery() Implements ICostCenterManagers.Requery
           MyBase.Requery()
       End Sub

       ''' <summary>
       ''' Calls the base Save with False as its only argument; the Table base decides what that
       ''' flag controls.
       ''' </summary>
       Private Overloads Function Save() As Boolean Implements ICostCenterManagers.Save
           Return MyBase.Save(False)
       End Function

       ''' <summary>
       ''' Hands the COM interface the non-generic enumerator of the underlying collection.
       ''' </summary>
       Private Function GetEnumerator() As System.Collections.IEnumerator Implements ICostCenterManagers.GetEnumerator
           Return DirectCast(Me, System.Collections.ObjectModel.Collection(Of CostCenterManager)).GetEnumerator()
       End Function

#End Region

       Public ReadOnly Property ItemById(ByVal id As Integer) As CostCenterManager Implements ICostCenterManagers.ItemById
           Get
               Return FindById(id)
           End Get
       End Property

       Public ReadOnly Property ItemByKey(ByVal key As String) As CostCenterManager Implements ICostCenterManagers.ItemByKey
           Get
               Return FindByKey(key)
           End Get
       End Property

       ''' <summary>
       ''' Compares Key ordinally and ignores case, so "ab" finds a row keyed "AB". Null, empty or
       ''' whitespace input returns Nothing without a scan, and rows whose Key is Nothing are
       ''' skipped.
       ''' </summary>
       Private Function FindByKey(ByVal key As String) As CostCenterManager
           If String.IsNullOrWhiteSpace(key) Then Return Nothing

           For Each itm As CostCenterManager In Me
               If itm.Key IsNot Nothing AndAlso itm.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then Return itm
           Next

           Return Nothing
       End Function

       ''' <summary>
       ''' Any id of zero or below returns Nothing at once, so a row whose Id fell back to 0 is
       ''' never found here; otherwise the first row with an equal Id is returned.
       ''' </summary>
       Private Function FindById(ByVal id As Integer) As CostCenterManager
           If id <= 0 Then Return Nothing

           For Each itm As CostCenterManager In Me
               If itm.Id = id Then Return itm
           Next

           Return Nothing
       End Function
   End Class

   ''' <summary>
   ''' Kostenstellenleiter
   ''' </summary>
<ComVisible(True)> _
   <ClassInterface(ClassInterfaceType.None)> _
   <ComDefaultInterface(GetType(ICostCenterManager))> _
   <Guid("F3C7F454-631E-435E-B184-1C3DAC39E177")> _
   <DisplayName("Kostenstellenleiter")> _
   <Description("Tabelle: kos_ksl")> _
   <GridEditableAttribute(False)> _
   <EntityClassMetadataAttribute(TableName:="kos_ksl", DataTableName:="CostCenterManagers", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)> _
   Public Class CostCenterManager
       Inherits DataRowObject(Of Application)
       Implements ICostCenterManager, IComparable(Of CostCenterManager), Ixtelix.Core.IComboBoxSource

#Region "Properties"
       Public ReadOnly Property Key() As String Implements ICostCenterManager.Key
           Get
               Return GetRowValue(Of String)("Key", "")
           End Get
       End Property

       ''' <summary>
       ''' Read-only; the fallback passed to GetRowValue is 0, and FindById never matches that
       ''' value.
       ''' </summary>
       Public ReadOnly Property Id() As Integer Implements ICostCenterManager.Id
           Get
               Return GetRowValue(Of Integer)("Id", 0)
           End Get
       End Property

       ''' <summary>
       ''' Each settable text column uses the empty string as its read fallback and writes through
       ''' SetRowValue.
       ''' </summary>
       Public Property Name() As String Implements ICostCenterManager.Name
           Get
               Return GetRowValue(Of String)("Name", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("Name", Value)
           End Set
       End Property

       Public Property PhoneNumber() As String Implements ICostCenterManager.PhoneNumber
           Get
               Return GetRowValue(Of String)("PhoneNumber", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("PhoneNumber", Value)
           End Set
       End Property

       Public Property Code() As String Implements ICostCenterManager.Code
           Get
               Return GetRowValue(Of String)("Code", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("Code", Value)
           End Set
       End Property

       Public Property FirstName() As String Implements ICostCenterManager.FirstName
           Get
               Return GetRowValue(Of String)("FirstName", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("FirstName", Value)
           End Set
       End Property

       Public Property Comment() As String Implements ICostCenterManager.Comment
           Get
               Return GetRowValue(Of String)("Comment", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("Comment", Value)
           End Set
       End Property

       Public Property EMail() As String Implements ICostCenterManager.EMail
           Get
               Return GetRowValue(Of String)("EMail", "")
           End Get
           Set(ByVal Value As String)
               SetRowValue(Of String)("EMail", Value)
           End Set
       End Property

       Public Overloads ReadOnly Property Application() As Application Implements ICostCenterManager.Application
           Get
               Return Me.Manager
           End Get
       End Property

       ''' <summary>
       ''' Returns the instance itself; the Browsable and ReadOnly attributes show it in property
       ''' grids without letting it be edited.
       ''' </summary>
       <Browsable(True)> _
       <[ReadOnly](True)> _
       Public ReadOnly Property Myself() As CostCenterManager
           Get
               Return Me
           End Get
       End Property

       Public Sub New()
       End Sub
#End Region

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
	''' Values are joined with single spaces even when a value is empty: Code "10", FirstName "" and
	''' Name "Sales" give "10  Sales", with two spaces.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.Code & " " & Me.FirstName & " " & Me.Name
	End Function

#Region "protected methods"
	''' <summary>
	''' A manager carries no dependent data, so both hooks report success without doing anything.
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
#End Region

	''' <summary>
	''' The runtime types must match exactly before the Ids are compared, so two CostCenterManager
	''' rows with Id 5 are equal whatever their names are.
	''' </summary>
	Public Overloads Overrides Function Equals(ByVal [obj] As Object) As Boolean

		If [obj] Is Nothing OrElse Me.[GetType]().Equals([obj].[GetType]()) = False Then
			Return False
		End If

           Dim other As CostCenterManager = DirectCast([obj], CostCenterManager)

           Return Me.Id = other.Id

       End Function
	''' <summary>
	''' Because b is checked first, this shared overload returns False even when a and b are both
	''' Nothing, while the = operator returns True in that case.
	''' </summary>
	Public Overloads Shared Function Equals(ByVal a As Object, ByVal b As Object) As Boolean

		If b Is Nothing Then
			'This Dispatch points to TObject. if b or a is nothing  then the compare methon will fail
			'Therefore it is a good idea to return false if b is Nothing-
			Return False
		ElseIf a Is Nothing OrElse a.[GetType]().Equals(b.[GetType]()) = False Then
			Return False
		End If
           Return DirectCast(a, CostCenterManager).Equals(DirectCast(b, CostCenterManager))
       End Function

       ''' <summary>
       ''' Hashing on Id alone matches Equals, so rows that are equal hash the same.
       ''' </summary>
       Public Overrides Function GetHashCode() As Integer
           Return Me.Id.GetHashCode()
       End Function
	''' <summary>
	''' Nothing sorts before any instance: Compare(Nothing, x) gives -1, Compare(x, Nothing) gives
	''' 1, and two Nothings give 0. Otherwise rows are ordered by Code under current-culture rules
	''' that ignore case.
	''' </summary>
	Public Shared Shadows Function Compare(ByVal a As CostCenterManager, ByVal b As CostCenterManager) As Integer
		If a Is Nothing Then
               If b Is Nothing Then
				Return 0
			End If
			Return -1
           ElseIf b Is Nothing Then
			Return 1
		End If

           Return [String].Compare(a.Code, b.Code, StringComparison.CurrentCultureIgnoreCase)
       End Function
	''' <summary>
	''' Two Nothing operands are equal; otherwise Equals decides, and it returns False for a Nothing
	''' right operand.
	''' </summary>
	Public Shared Operator =(ByVal objA As CostCenterManager, ByVal objB As CostCenterManager) As Boolean
		If objA Is Nothing Then
			Return objB Is Nothing
		End If
		Return objA.Equals(objB)
	End Operator
	Public Shared Operator <>(ByVal objA As CostCenterManager, ByVal objB As CostCenterManager) As Boolean
		If objA Is Nothing Then
			Return objB IsNot Nothing
		End If
		Return Not objA.Equals(objB)
	End Operator

	''' <summary>
	''' Sorting therefore follows Code, while equality follows Id, so two rows can compare as 0
	''' without being equal.
	''' </summary>
	Public Function CompareTo(other As CostCenterManager) As Integer Implements IComparable(Of CostCenterManager).CompareTo
           Return CostCenterManager.Compare(Me, other)
	End Function
End Class
