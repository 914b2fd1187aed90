Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

#Region " BudgetData "

''' <summary>
''' Represents a collection of <see cref="BudgetDataValue">Budget values</see> of one <see cref="Design">buget design</see>
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IBudgetData))>
<Guid("0AEFB6FA-26FB-48DA-B48E-F0AECA8FFC25")>
<DisplayName("Budgetdaten(Gruppe)")>
<Description("Tabelle: kos_bu1")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="kos_bu1", DataTableName:="BudgetData", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True)>
Public Class BudgetData
  Inherits Table(Of BudgetDataValue, Application)
  Implements IBudgetData

  ''' <summary>
  ''' Retrieves a item from the collection via its primary key value.
  ''' </summary>
  ''' <param name="key">Primary key of the item which is to be retrieved </param>
  ''' <exception cref="NotInCollectionException">If no item is found for the given <paramref name="key"/> </exception>
  Public Shadows ReadOnly Property ItemByKey(key As String) As BudgetDataValue Implements IBudgetData.ItemByKey
    Get
      Return FindByKey(key)
    End Get
  End Property

  ''' <summary>
  ''' Retrieves a item from the collection via its primary key value.
  ''' </summary>
  ''' <exception cref="NotInCollectionException">If no item is found for the given parameters </exception>
  Public Shadows ReadOnly Property ItemByRowCol(row As DesignNode, column As DesignNode) As BudgetDataValue
    Get
      Return FindByRowCol(row, column)
    End Get
  End Property

  ''' <summary>
  ''' Retrieves a item from the collection via its primary key value.
  ''' </summary>
  ''' <exception cref="NotInCollectionException">If no item is found for the given parameters </exception>
  Public Shadows ReadOnly Property ItemByRowCol(rowId As String, columnId As String) As BudgetDataValue Implements IBudgetData.ItemByRowCol
    Get
      Return FindByRowCol(rowId, columnId)
    End Get
  End Property

  Friend ReadOnly Property BY() As BusinessYear
    Get
      ' Without a manager there is no selected business year, so Nothing is returned.
      If Manager Is Nothing Then Return Nothing
      Return Manager.SelectedBusinessYear
    End Get
  End Property

  ''' <summary>
  ''' Retrieves a accont value from the collection according the given parameters.
  ''' </summary>
  Public Function GetAccountValue(period As Periods, accId As String) As Double
    ' An empty collection returns 0, and so does an account with no matching items. Otherwise
    ' the period value of every item on that account row is added up across all its columns.
    If MyBase.Count = 0 Then Return 0
    ' For example, account "4000" with period values of 100 under column "8110" and 250 under
    ' column "8120" gives 350.
    Return (From itm As BudgetDataValue In Me
            Where itm.Row IsNot Nothing AndAlso itm.Row.Id = accId
            Select itm(period)).Sum()
  End Function

  Private Function FindByKey(key As String) As BudgetDataValue
    ' A blank key returns Nothing instead of searching. Keys are compared ordinally with case
    ' ignored, and the first match wins.
    If String.IsNullOrWhiteSpace(key) Then Return Nothing
    For Each itm As BudgetDataValue In Me
      If (itm.Key IsNot Nothing AndAlso itm.Key.Equals(key, StringComparison.OrdinalIgnoreCase)) Then Return itm
    Next
    Return Nothing
  End Function

  Private Function FindByRowCol(row As DesignNode, column As DesignNode) As BudgetDataValue
    ' If either node is Nothing the result is Nothing, with no lookup.
    If row Is Nothing Then Return Nothing
    If column Is Nothing Then Return Nothing
    Return FindByRowCol(row.Id, column.Id)
  End Function

  Private Function FindByRowCol(rowId As String, columnId As String) As BudgetDataValue
    ' A blank row id or column id returns Nothing.
    If String.IsNullOrWhiteSpace(rowId) Then Return Nothing
    If String.IsNullOrWhiteSpace(columnId) Then Return Nothing
    For Each itm As BudgetDataValue In Me
      ' Both halves of this condition are always evaluated. Each half does its own Nothing
      ' check, so a value with no Row or no Column is skipped rather than causing an error. Both
      ' ids are compared ordinally with case ignored.
      If (itm.Row IsNot Nothing AndAlso String.Equals(itm.Row.Id, rowId, StringComparison.OrdinalIgnoreCase)) And
        (itm.Column IsNot Nothing AndAlso String.Equals(itm.Column.Id, columnId, StringComparison.OrdinalIgnoreCase)) Then Return itm
    Next
    Return Nothing
  End Function

  Protected Overrides Function AddNewCore() As Object
    Dim value As BudgetDataValue = CType(MyBase.AddNewCore, BudgetDataValue)
    ' A new item takes the parent design's Id. Without a parent design the item keeps whatever
    ' DesignId the base class gave it.
    If DesignIdObj IsNot Nothing Then value.DesignId = DesignIdObj.Id
    Return value
  End Function

#Region " Constructors "

  Friend Sub New(manager As Application)
    MyBase.New(manager)
  End Sub
  '
  Friend Sub New(manager As Application, noLoadData As Boolean)
    MyBase.New(manager, noLoadData)
  End Sub
  '
  Friend Sub New(manager As Application, filterExpression As String, sort As String)
    MyBase.New(manager, Nothing, filterExpression, sort)
  End Sub
  '
  Friend Sub New(manager As Application, filterExpression As String)
    MyBase.New(manager, Nothing, filterExpression, "")
  End Sub
  '
  Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of BudgetDataValue)), sort As String, sourceList As BudgetData)
    MyBase.New(manager, getList, sort, sourceList)
  End Sub
  '
  Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of BudgetDataValue)), sourceList As BudgetData)
    MyBase.New(manager, getList, "", sourceList)
  End Sub
  '
  Friend Sub New(manager As Application, design As Design)
    ' The design must not be Nothing, because its Id goes straight into the filter. For example,
    ' Id 3 gives the filter "([DesignId] = 3)".
    MyBase.New(manager, Nothing, "([DesignId] = " & design.Id & ")", "")
    ' Registering the parent design lets AddNewCore and InsertItemCore stamp its Id on new
    ' items.
    SetParentObj(Of Design)("DesignIdObj", design)
  End Sub

#End Region

  Friend ReadOnly Property DesignIdObj() As Design
    Get
      Return GetParentObj(Of Design)("DesignIdObj")
    End Get
  End Property

#Region "IBudgetData"

  ''' <summary>
  ''' Returns the element at the specified index.
  ''' </summary>
  ''' <exception cref="System.ArgumentOutOfRangeException"></exception>
  Private Shadows ReadOnly Property Item(index As Integer) As BudgetDataValue Implements IBudgetData.Item
    Get
      Return MyBase.Item(index)
    End Get
  End Property

#End Region

#Region "IBudgetTable"

  ''' <summary>
  ''' Gets the number of elements actually contained in the Collection.
  ''' </summary>
  Private ReadOnly Property Count() As Integer Implements IBudgetData.Count
    Get
      Return MyBase.Count
    End Get
  End Property

  ''' <summary>
  ''' Gets the <see cref="Application">Dispo application</see>.
  ''' </summary>
  <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!", False)>
  <Browsable(False)>
  <[ReadOnly](True)>
  Public ReadOnly Property Application() As Application Implements IBudgetData.Application
    Get
      Return Manager
    End Get
  End Property

  ''' <summary>
  ''' Appends an object to the end of the <see cref="BudgetData"/> collection.
  ''' </summary>
  Private Sub Add(budgetDataValue As BudgetDataValue) Implements IBudgetData.Add
    MyBase.Add(budgetDataValue)
  End Sub

  ''' <summary>
  ''' Remove an item from the collection.
  ''' </summary>
  ''' <param name="budgetDataValue">The BudgetDataValue object to remove</param>
  Private Shadows Sub Remove(budgetDataValue As BudgetDataValue) Implements IBudgetData.Remove
    MyBase.Remove(budgetDataValue)
  End Sub

  ''' <summary>
  ''' Retrieves a item from the collection via its primary key values.
  ''' </summary>
  ''' <returns>Idem of <see cref="BudgetDataValue"/>. Nothing, if its not found.</returns>
  Public Function ItemByPk(designId As Integer) As BudgetDataValue Implements IBudgetData.ItemByPk
    ' The first item with this DesignId is returned, so the collection order decides which one
    ' that is when several exist.
    If MyBase.Count <= 0 Then Return Nothing
    Return (From itm As BudgetDataValue In Me
            Where Equals(itm.DesignId, designId)).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Retrieves a item from the collection via its unique values.
  ''' </summary>
  ''' <returns>Idem of <see cref="BudgetDataValue"/>. Nothing, if its not found.</returns>
  Public Function ItemByUk(designId As Integer, rowId As String, columnId As String) As BudgetDataValue Implements IBudgetData.ItemByUk
    ' This matches on the stored DesignId, RowId and ColumnId fields, whereas FindByRowCol
    ' matches on the Id of the resolved Row and Column nodes.
    If MyBase.Count <= 0 Then Return Nothing
    Return (From itm As BudgetDataValue In Me
            Where Equals(itm.DesignId, designId) And Equals(itm.RowId, rowId) And Equals(itm.ColumnId, columnId)).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Re-loads data from DB.
  ''' </summary>
  ''' <exception cref="ReadDataException">If there is any problem concerning the reading data</exception>
  ''' <remarks>Using Requery method all data changes will be definitly lost.</remarks>
  Private Shadows Sub Requery() Implements IBudgetData.Requery
    MyBase.Requery()
  End Sub

  ''' <summary>
  ''' Saves the <see cref="BudgetData"/> into the DB.
  ''' </summary>
  ''' <exception cref="System.ArgumentException">If the item has property <see cref="BudgetDataValue.RowId">RowId</see> and <see cref="BudgetDataValue.ColumnId">ColumnId</see> are "" or Nothing.</exception>
  ''' <exception cref="System.ArgumentException">If the item has property <see cref="BudgetDataValue.DesignId">DesignId</see> is null (C#) or Nothing (VB).</exception>
  ''' <exception cref="SaveDataException">If there is any DB problem concerning the saving data</exception>
  Private Function Save() As Boolean Implements IBudgetData.Save
    Return MyBase.Save(False)
  End Function

  ''' <summary>
  ''' Returns an enumerator that iterates through a collection.
  ''' </summary>
  Private Function IBudgetData_GetEnumerator() As IEnumerator Implements IBudgetData.GetEnumerator
    Return MyBase.GetEnumerator
  End Function

#End Region

  ''' <summary>
  ''' Insert a budget value for a specified index in a <see cref="BudgetData"/> collection object.
  ''' </summary>
  Protected Overrides Sub InsertItemCore(index As Integer, item As BudgetDataValue)
    ' An inserted item's DesignId is overwritten with the parent design's Id, whatever value it
    ' carried before. With no parent design, or a Nothing item, nothing is changed.
    If item IsNot Nothing AndAlso DesignIdObj IsNot Nothing Then item.DesignId = DesignIdObj.Id
    MyBase.InsertItemCore(index, item)
  End Sub

End Class

''' --------------------------------------------------------------------------------
''' <summary>
''' Representing the details(month, quarter, semester, year) of a <see cref="BudgetDetailValue"/>
''' </summary>
''' --------------------------------------------------------------------------------
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IBudgetDataDetail))>
<Guid("7996083A-3901-46A9-B260-89C774F07ABD")>
<DisplayName("Budgetdaten(Detail)")>
<Description("Tabelle: kos_bu2")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="kos_bu2", DataTableName:="BudgetDataDetails", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True)>
Public Class BudgetDataDetail
  Inherits DataRowObject(Of Application)
  Implements IComparable(Of BudgetDataDetail)
  Implements IBudgetDataDetail

  ''' <summary>
  ''' Gets the <see cref="Design">Dispo design</see>.
  ''' </summary>
  Public ReadOnly Property Design() As Design Implements IBudgetDataDetail.Design
    Get
      If Manager Is Nothing Then Return Nothing
      ' The design is looked up through the manager on every access and is never cached. Without
      ' a manager it is Nothing, which also stops Row and Column from resolving.
      Return Manager.Designs.FindById(DesignId)
    End Get
  End Property

  Private _row As DesignNode
  ''' <summary>
  ''' Gets the related design account <see cref="DesignNode">row</see>.
  ''' </summary>
  Public Property Row() As DesignNode Implements IBudgetDataDetail.Row
    Get
      ' The resolved row is cached and only looked up again while the cache is Nothing. A lookup
      ' that finds nothing is retried on the next access. Writing RowId directly does not
      ' refresh a row that is already cached.
      If Design IsNot Nothing AndAlso _row Is Nothing Then
        _row = Design.Rows.ItemById(RowId)
      End If
      Return _row
    End Get
    ''' --------------------------------------------------------------------------------
    ''' <exception cref="System.ArgumentException">If the property has not been changed yet</exception>
    ''' ----------------------------------------------------------------------------------------------------
    Set(value As DesignNode)
      ' Nothing is rejected before the equality check, so a row that has been set can never be
      ' cleared.
      If value Is Nothing Then Throw New ArgumentException("""Row"" darf nicht auf ""Nothing"" gesetzt werden!", "value")
      ' Setting the current row again, as judged by DesignNode's = operator, leaves the record
      ' alone. No event is raised and Modified is not restamped.
      If Row = value Then Exit Property
      '
      If value.Orientation <> Orientation.Vertical Then Throw New ArgumentException("Die ""Orientation"" muss auf ""Vertical"" gesetzt sein!", "value")
      ' Both sides of the Or are evaluated. The node must be an Account with SubType CostType,
      ' and any other combination throws.
      If value.Type <> DesignNodeTypes.Account Or value.SubType <> DesignNodeSubTypes.CostType Then Throw New ArgumentException("""Row"" ist keine Kostenart!", "value")
      RowId = value.Id
      _row = value
      OnPropertyChanged("Row")
    End Set
  End Property

  Private _column As DesignNode
  ''' <summary>
  ''' Gets the related design account <see cref="DesignNode">column</see>.
  ''' </summary>
  Public Property Column() As DesignNode Implements IBudgetDataDetail.Column
    Get
      ' This caches the column the same way as Row. Writing ColumnId directly does not refresh a
      ' column that is already cached.
      If Design IsNot Nothing AndAlso _column Is Nothing Then
        _column = Design.Columns.ItemById(ColumnId)
      End If
      Return _column
    End Get
    Set(value As DesignNode)
      ' Nothing is rejected the same way as for Row.
      If value Is Nothing Then Throw New ArgumentException("""Column"" darf nicht auf ""Nothing"" gesetzt werden!", "value")
      If Column = value Then Exit Property
      '
      If value.Orientation <> Orientation.Horizontal Then Throw New ArgumentException("Die ""Orientation"" muss auf ""Horizontal"" gesetzt sein!", "value")
      ' The column must be an Account whose SubType is CostCenter or ProfitCenter. Any other
      ' node throws before ColumnId or the cached node changes.
      If value.Type <> DesignNodeTypes.Account Or (value.SubType <> DesignNodeSubTypes.CostCenter And value.SubType <> DesignNodeSubTypes.ProfitCenter) Then Throw New ArgumentException("""Column"" ist keine Kostenstelle oder kostenträger!", "value")
      ColumnId = value.Id
      _column = value
      ' The check above lets only CostCenter or ProfitCenter through, so one of these two cases
      ' always runs. Afterwards kst or ktr holds the column id and the other one holds "0". For
      ' example, cost centre "8110" gives kst = "8110" and ktr = "0".
      Select Case value.SubType
        Case DesignNodeSubTypes.CostCenter
          kst = value.Id
          ktr = "0"
        Case DesignNodeSubTypes.ProfitCenter
          ktr = value.Id
          kst = "0"
      End Select
      OnPropertyChanged("Column")
    End Set
  End Property

  ''' <summary>
  ''' Identify the periodicity (None, Monthly, Quarterly, Semester, Year) of the value.
  ''' </summary>
  Public ReadOnly Property IsForPeriod() As Periodicity Implements IBudgetDataDetail.IsForPeriod
    Get
      ' Checks run from finest to coarsest, and the first field above 0 wins. A record with
      ' Month = 5 and Quarter = 2 is Monthly. A record with all four fields at 0 is None.
      If Month > 0 Then
        Return Periodicity.Monthly
      ElseIf Quarter > 0 Then
        Return Periodicity.Quarterly
      ElseIf Semester > 0 Then
        Return Periodicity.Semester
      ElseIf Year > 0 Then
        Return Periodicity.Year
      End If
      Return Periodicity.None
    End Get
  End Property

  ''' <summary>
  ''' Get the  month, quarter, ... number
  ''' </summary>
  Public ReadOnly Property PeriodNumber() As Integer
    Get
      ' This uses the same order as IsForPeriod, so the number always belongs to the periodicity
      ' that IsForPeriod reports. For example, Month = 0 and Quarter = 3 gives 3. If all four
      ' fields are 0, the result is 0.
      If Month > 0 Then
        Return Month
      ElseIf Quarter > 0 Then
        Return Quarter
      ElseIf Semester > 0 Then
        Return Semester
      ElseIf Year > 0 Then
        Return Year
      End If
      Return 0
    End Get
  End Property

#Region " Overrides "

  ''' <summary>
  ''' Deletes the reference data, if necessary (e.g. in a One-to-Many relationship).
  ''' </summary>
  Protected Overrides Function DeleteReferenceData() As Boolean
    ' There is no dependent data to delete, so this always reports success.
    Return True
  End Function

  ''' <summary>
  ''' Saves the <see cref="BudgetDataDetail">Compos</see>
  ''' </summary>
  Protected Overrides Function SaveReferenceData() As Boolean
    ' There is no dependent data to save, so this always reports success.
    Return True
  End Function

  ''' <summary>
  ''' Allows you to validate component data before inserting, updating or deleting the data
  ''' </summary>
  Protected Overrides Function Validating() As Boolean
    ' No checks are made here, so every insert, update and delete passes.
    Return True
  End Function

  ''' <summary>
  ''' Raises the <see cref="DataRowBase.PropertyChanged">PropertyChanged</see> event (see <see cref="DataRowBase.OnPropertyChanged">OnPropertyChanged</see>).
  ''' </summary>
  Protected Overrides Sub OnPropertyChanged(propertyName As String)
    ' While RaiseChangeEvents is on, every reported change except to Modified itself sets
    ' Modified to the local current time before the event is raised. Because a change to
    ' Modified does not restamp it, a Modified value written by a caller is kept.
    If RaiseChangeEvents AndAlso Not String.Equals(propertyName, "Modified", StringComparison.OrdinalIgnoreCase) Then
      Modified = Date.Now
    End If
    MyBase.OnPropertyChanged(propertyName)
  End Sub

  ''' <summary>
  ''' Gets a <see cref="String"/> that represent the value.
  ''' </summary>
  Public Overrides Function ToString() As String
    ' A Nothing name gives an empty string, never Nothing.
    Dim s As String = ""
    If Name IsNot Nothing Then s &= Name
    Return s
  End Function

  ''' <summary>
  ''' Determines whether the specified object is the same as the current. Two Budget Detail objects are identical if they have the same year, month, ... values.
  ''' </summary>
  ''' <param name="obj">The object to compare with the current object.</param>
  Public Overrides Function Equals(obj As Object) As Boolean
    ' Only an object of exactly the same runtime type can be equal. Amount, Id, User, Modified
    ' and IsDefault are ignored. Name is compared ordinally with case ignored.
    If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType) Then Return False
    Dim v As BudgetDataDetail = CType(obj, BudgetDataDetail)
    If DesignId <> v.DesignId Then Return False
    If Not String.Equals(RowId, v.RowId, StringComparison.OrdinalIgnoreCase) Then Return False
    If Not String.Equals(ColumnId, v.ColumnId, StringComparison.OrdinalIgnoreCase) Then Return False
    If Month <> v.Month Then Return False
    If Quarter <> v.Quarter Then Return False
    If Semester <> v.Semester Then Return False
    If Year <> v.Year Then Return False
    Return String.Equals(Name, v.Name, StringComparison.OrdinalIgnoreCase)
  End Function

  ''' <summary>
  ''' Determines whether the specified objects are the same.
  ''' </summary>
  ''' <param name="a">The first object to compare.</param>
  ''' <param name="b">The second object to compare.</param>
  Public Shared Overloads Function Equals(a As Object, b As Object) As Boolean
    ' This returns False when either argument is Nothing, and also when both are Nothing. Name
    ' is compared with the current culture and case ignored, unlike the instance Equals, which
    ' compares it ordinally.
    If b Is Nothing OrElse Not (a IsNot Nothing AndAlso a.GetType().Equals(b.GetType())) Then Return False
    '
    Dim c As BudgetDataDetail = DirectCast(a, BudgetDataDetail)
    Dim v As BudgetDataDetail = DirectCast(b, BudgetDataDetail)
    If c.DesignId <> v.DesignId Then Return False
    If Not String.Equals(c.RowId, v.RowId, StringComparison.OrdinalIgnoreCase) Then Return False
    If Not String.Equals(c.ColumnId, v.ColumnId, StringComparison.OrdinalIgnoreCase) Then Return False
    If c.Month <> v.Month Then Return False
    If c.Quarter <> v.Quarter Then Return False
    If c.Semester <> v.Semester Then Return False
    If c.Year <> v.Year Then Return False
    Return String.Equals(c.Name, v.Name, StringComparison.CurrentCultureIgnoreCase)
  End Function

  ''' <summary>
  ''' Serves as a hash function for a particular object.
  ''' </summary>
  Public Overrides Function GetHashCode() As Integer
    ' Only DesignId, RowId and ColumnId feed the hash, so all period and name variants of one
    ' cell share a hash. For example, DesignId 3, RowId "4000" and ColumnId "8110" hash the
    ' string "340008110", with case ignored as in Equals.
    Return StringComparer.OrdinalIgnoreCase.GetHashCode(DesignId.ToString(CultureInfo.InvariantCulture) & RowId & ColumnId)
  End Function

  ''' <summary>
  ''' Compares two Budget Detail objects and returns an integer that indicates whether the first object precedes, follows or appears in the same position in the sort order as the second object.
  ''' </summary>
  ''' <param name="a">The first object to compare.</param>
  ''' <param name="b">The second object to compare.</param>
  Public Shared Function Compare(a As BudgetDataDetail, b As BudgetDataDetail) As Integer
    ' Nothing sorts before any instance, and two Nothing values compare as 0.
    If a Is Nothing Then
      If b Is Nothing Then Return 0
      Return -1
    ElseIf b Is Nothing Then
      Return 1
    End If
    ' The sort order is DesignId, then RowId, then ColumnId, then Name. Month, Quarter, Semester
    ' and Year are not part of it, so records that differ only in period compare as 0.
    Dim x As Integer = a.DesignId.CompareTo(b.DesignId)
    If x <> 0 Then Return x
    '
    x = String.Compare(a.RowId, b.RowId, StringComparison.CurrentCultureIgnoreCase)
    If x <> 0 Then Return x
    x = String.Compare(a.ColumnId, b.ColumnId, StringComparison.CurrentCultureIgnoreCase)
    If x <> 0 Then Return x
    '
    Return String.Compare(a.Name, b.Name, StringComparison.CurrentCultureIgnoreCase)
  End Function

  ''' <summary>
  ''' Determines whether two Budget Detail objects have the same value.
  ''' </summary>
  Public Shared Operator =(objA As BudgetDataDetail, objB As BudgetDataDetail) As Boolean
    ' When the left operand is Nothing this returns True only if the right operand is also
    ' Nothing.
    If objA Is Nothing Then Return objB Is Nothing
    Return objA.Equals(objB)
  End Operator

  ''' <summary>
  ''' Determines whether two Budget Detail objects have different values.
  ''' </summary>
  Public Shared Operator <>(objA As BudgetDataDetail, objB As BudgetDataDetail) As Boolean
    ' When the left operand is Nothing this returns True unless the right operand is also
    ' Nothing.
    If objA Is Nothing Then Return objB IsNot Nothing
    Return Not objA.Equals(objB)
  End Operator

  ''' <summary>
  ''' Compares this BudgetDataDetail to another and returns an integer that indicates whether this precedes, follows, or appears in the same position in the sort order as the other object.
  ''' </summary>
  ''' <param name="other">The value to compare with this instance.</param>
  Public Function CompareTo(other As BudgetDataDetail) As Integer Implements IComparable(Of BudgetDataDetail).CompareTo
    Return Compare(Me, other)
  End Function

#End Region

  <DisplayName("Key")>
  <Description("Feld: kbu2_key. 1_17_1_3_4000_8110_4")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_key", Usage:=Usage.VirtualField, MaxLength:=70)>
  <Editable(True)>
  <Browsable(True)>
  Public ReadOnly Property Key() As String Implements IBudgetDataDetail.Key
    Get
      Return GetRowValue(Of String)("Key", "")
    End Get
  End Property

  <DisplayName("Nummer")>
  <Description("Feld: kbu2_num1. 4")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_num1", IsPrimaryKey:=True, IsUnique:=True)>
  <Editable(True)>
  <Browsable(True)>
  Public ReadOnly Property Id() As Integer Implements IBudgetDataDetail.Id
    Get
      Return GetRowValue(Of Integer)("Id", 0)
    End Get
  End Property

  <DisplayName("Bezeichnung")>
  <Description("Feld: kbu2_bez. Malerarbeiten")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_bez", MaxLength:=100)>
  <Editable(True)>
  <Browsable(True)>
  Public Property Name() As String Implements IBudgetDataDetail.Name
    Get
      Return GetRowValue(Of String)("Name", "")
    End Get
    Set(value As String)
      SetRowValue(Of String)("Name", value)
    End Set
  End Property

  <DisplayName("Total")>
  <Description("Feld: kbu2_tot. 1200")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_tot")>
  <Editable(True)>
  <Browsable(True)>
  Public Property Amount() As Double Implements IBudgetDataDetail.Amount
    Get
      Return GetRowValue(Of Double)("Amount", 0.0R)
    End Get
    Set(value As Double)
      SetRowValue(Of Double)("Amount", value)
    End Set
  End Property

  <DisplayName("Username der letzten Bearbeitung")>
  <Description("Feld: kbu2_kk. Muster")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_kk", MaxLength:=50)>
  <Editable(True)>
  <Browsable(True)>
  Public Property User() As String Implements IBudgetDataDetail.User
    Get
      Return GetRowValue(Of String)("User", "")
    End Get
    Set(value As String)
      SetRowValue(Of String)("User", value)
    End Set
  End Property

  <DisplayName("Timestamp der Bearbeitung")>
  <Description("Feld: kbu2_dat. 12.05.1999  14:05:35")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_dat")>
  <Editable(True)>
  <Browsable(True)>
  Public Property Modified() As Date Implements IBudgetDataDetail.Modified
    Get
      ' If the field has no value, 1 January 1900 at midnight is returned.
      Return GetRowValue(Of Date)("Modified", New Date(1900, 1, 1, 0, 0, 0))
    End Get
    Set(value As Date)
      SetRowValue(Of Date)("Modified", value)
    End Set
  End Property

  <DisplayName("Is Default")>
  <Description("Feld: kbu2_det. 1=Div  0=Allgemein")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_det")>
  <Editable(True)>
  <Browsable(True)>
  Public Property IsDefault() As Boolean Implements IBudgetDataDetail.IsDefault
    Get
      Return GetRowValue(Of Boolean)("IsDefault", False)
    End Get
    Set(value As Boolean)
      SetRowValue(Of Boolean)("IsDefault", value)
    End Set
  End Property

  <DisplayName("Nr.des BAB-Designers")>
  <Description("Feld: kbu2_num. 3")>
  <Display(AutoGenerateField:=False, AutoGenerateFilter:=False)>
  <EntityMemberMetadata(FieldName:="kbu2_num", NoSearch:=True, NoFilter:=True, IsPrimaryKey:=True, IsUnique:=True, IsForeignKey:=True, PkTableName:="kos_bu1", PkFieldName:="kbu1_num")>
  <Editable(False)>
  <Browsable(False)>
  Friend Property DesignId() As Integer
    Get
      Return MyBase.GetRowValue(Of Integer)("DesignId")
    End Get
    Set(value As Integer)
      MyBase.SetRowValue(Of Integer)("DesignId", value)
    End Set
  End Property

  <DisplayName("Kostenart")>
  <Description("Feld: kbu2_kar. 4000")>
  <Display(AutoGenerateField:=False, AutoGenerateFilter:=False)>
  <EntityMemberMetadata(FieldName:="kbu2_kar", MaxLength:=20, NoSearch:=True, NoFilter:=True, IsPrimaryKey:=True, IsUnique:=True, IsForeignKey:=True, PkTableName:="kos_bu1", PkFieldName:="kbu1_kar")>
  <Editable(False)>
  <Browsable(False)>
  Friend Property RowId() As String
    Get
      Return MyBase.GetRowValue(Of String)("RowId")
    End Get
    Set(value As String)
      MyBase.SetRowValue(Of String)("RowId", value)
    End Set
  End Property

  <DisplayName("Kostenstelle/Träger")>
  <Description("Feld: kbu2_kstktr")>
  <Display(AutoGenerateField:=False, AutoGenerateFilter:=False)>
  <EntityMemberMetadata(FieldName:="kbu2_kstktr", MaxLength:=20, NoSearch:=True, NoFilter:=True, IsPrimaryKey:=True, IsUnique:=True, IsForeignKey:=True, PkTableName:="kos_bu1", PkFieldName:="kbu1_kstktr")>
  <Editable(False)>
  <Browsable(False)>
  Friend Property ColumnId() As String
    Get
      Return MyBase.GetRowValue(Of String)("ColumnId")
    End Get
    Set(value As String)
      MyBase.SetRowValue(Of String)("ColumnId", value)
    End Set
  End Property

  <DisplayName("Month Nr")>
  <Description("Feld: kbu2_mon. 5")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_mon")>
  <Editable(True)>
  <Browsable(True)>
  Friend Property Month() As Integer
    Get
      Return GetRowValue(Of Integer)("Month", 0)
    End Get
    Set(value As Integer)
      SetRowValue(Of Integer)("Month", value)
    End Set
  End Property

  <DisplayName("Quarter Nr")>
  <Description("Feld: kbu2_qua. 3")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_qua")>
  <Editable(True)>
  <Browsable(True)>
  Friend Property Quarter() As Integer
    Get
      Return GetRowValue(Of Integer)("Quarter", 0)
    End Get
    Set(value As Integer)
      SetRowValue(Of Integer)("Quarter", value)
    End Set
  End Property

  <DisplayName("Semester Nr")>
  <Description("Feld: kbu2_sem. 2")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_sem")>
  <Editable(True)>
  <Browsable(True)>
  Friend Property Semester() As Integer
    Get
      Return GetRowValue(Of Integer)("Semester", 0)
    End Get
    Set(value As Integer)
      SetRowValue(Of Integer)("Semester", value)
    End Set
  End Property

  <DisplayName("Year Nr")>
  <Description("Feld: kbu2_jah. 1")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_jah")>
  <Editable(True)>
  <Browsable(True)>
  Friend Property Year() As Integer
    Get
      Return GetRowValue(Of Integer)("Year", 0)
    End Get
    Set(value As Integer)
      SetRowValue(Of Integer)("Year", value)
    End Set
  End Property

  <DisplayName("Kostenstelle")>
  <Description("Feld: kbu2_kst. 8110")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_kst", MaxLength:=20)>
  <Editable(True)>
  <Browsable(True)>
  Private Property kst() As String
    Get
      ' The default "0" is the same value the Column setter writes when the column is a profit
      ' centre.
      Return GetRowValue(Of String)("kst", "0")
    End Get
    Set(value As String)
      SetRowValue(Of String)("kst", value)
    End Set
  End Property

  <DisplayName("Kostenträger")>
  <Description("Feld: kbu2_ktr. 0")>
  <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
  <EntityMemberMetadata(FieldName:="kbu2_ktr", MaxLength:=20)>
  <Editable(True)>
  <Browsable(True)>
  Private Property ktr() As String
    Get
      ' The default "0" is the same value the Column setter writes when the column is a cost
      ' centre.
      Return GetRowValue(Of String)("ktr", "0")
    End Get
    Set(value As String)
      SetRowValue(Of String)("ktr", value)
    End Set
  End Property

  ''' <summary>
  ''' Gets the <see cref="Application">Dispo application</see>.
  ''' </summary>
  <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!", False)>
  <Browsable(False)>
  <[ReadOnly](True)>
  Public ReadOnly Property Application() As Application Implements IBudgetDataDetail.Application
    Get
      Return Manager
    End Get
  End Property

  <Browsable(True)>
  <[ReadOnly](True)>
  Public ReadOnly Property Myself() As BudgetDataDetail
    Get
      Return Me
    End Get
  End Property

End Class

#End Region
