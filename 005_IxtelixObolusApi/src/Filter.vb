' Defines two COM-visible data entities that metadata attributes bind to database tables. Filter
' wraps one row of a stored filter. Each property reads or writes a named column through
' GetRowValue and SetRowValue, and most are text pairs holding a from bound and a to bound. Its
' Validating override checks that the numeric and date bounds parse, and marks each column that
' doesn't. ClearFilterParams and HasFilterParams work as a pair around those text bounds: one
' empties them and the other tests whether any remain. NumberRanges is a typed list of NumberRange
' rows whose constructors and interface members forward to the generic Table base, plus lookups by
' Id.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Column values live in the underlying data row, not in fields of this class, so the properties
''' hold no state of their own. The only field is the shared descriptor cache used by
''' HasFilterParams.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IFilter))>
<Guid("E612E1C0-D6DA-4432-A7DE-3AB7D99B6D9A")>
<DisplayName("Filterdaten")>
<System.ComponentModel.Description("Tabelle: sta_fil")>
<GridEditableAttribute(False)>
<EntityClassMetadataAttribute(TableName:="sta_fil", DataTableName:="Filters", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Filter
	Inherits Ixtelix.Data.DataRowObject(Of Application)
	Implements IFilter

	''' <summary>
	''' Filled lazily by the first HasFilterParams call and then reused by every instance, since the
	''' property set of a type doesn't change at run time.
	''' </summary>
	Private Shared props As PropertyDescriptorCollection

	Public Sub New()
	End Sub

	''' <summary>
	''' Exposed read-only, so it can't be assigned through Filter. The metadata caps it at 20
	''' characters, against 100 for Name and 50 for each bound column.
	''' </summary>
	<DisplayName("Key")>
	<System.ComponentModel.Description("Feld: sfil_key. 1_17_2_7_16")>
       <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
       <EntityMemberMetadataAttribute(FieldName:="sfil_key", Usage:=Usage.All, MaxLength:=20)>
       <Editable(True)>
	<Browsable(True)>
	Public ReadOnly Property Key As String Implements IFilter.Key
		Get
			Return GetRowValue(Of String)("Key", "")
		End Get
	End Property

	''' <summary>
	''' Integer column that reads as 0 when the row holds no value. The metadata flags it unique, as
	''' it does Id.
	''' </summary>
	<DisplayName("Modul")>
	<System.ComponentModel.Description("Feld: sfil_mod. 7")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_mod", Usage:=Usage.All, IsUnique:=True)>
	<Editable(True)>
	<Browsable(True)>
	Public Property [Module] As Integer Implements IFilter.Module
		Get
			Return GetRowValue(Of Integer)("Module", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("Module", value)
		End Set
	End Property

	''' <summary>
	''' Primary key, read-only through this class and 0 when the row holds no value.
	''' </summary>
	<DisplayName("Laufnummer")>
	<System.ComponentModel.Description("Feld: sfil_filnr. 16")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_filnr", Usage:=Usage.All, IsPrimaryKey:=True, IsUnique:=True)>
	<Editable(True)>
	<Browsable(True)>
	Public ReadOnly Property Id As Integer Implements IFilter.Id
		Get
			Return GetRowValue(Of Integer)("Id", 0)
		End Get
	End Property

	<DisplayName("Bezeichnung")>
	<System.ComponentModel.Description("Feld: sfil_bez. Filter Muster")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_bez", Usage:=Usage.All, MaxLength:=100)>
	<Editable(True)>
	<Browsable(True)>
       Public Property Name As String Implements IFilter.Name
           Get
               Return GetRowValue(Of String)("Name", "")
           End Get
           Set(value As String)
               SetRowValue(Of String)("Name", value)
           End Set
	End Property

	''' <summary>
	''' Nothing in this class checks the stored value, so any Integer can be written. Validating
	''' inspects only the text bounds.
	''' </summary>
	<DisplayName("Operant")>
	<System.ComponentModel.Description("Feld: sfil_op. 1=and   2=or")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_op", Usage:=Usage.All)>
	<Editable(True)>
	<Browsable(True)>
	Public Property [Operator] As Integer Implements IFilter.Operator
		Get
			Return GetRowValue(Of Integer)("Operator", 0)
		End Get
		Set(value As Integer)
			SetRowValue(Of Integer)("Operator", value)
		End Set
	End Property

	''' <summary>
	''' Columns sfil_v1 to sfil_v7 pair with sfil_b1 to sfil_b7 as from and to bounds, except that
	''' v5 and b5 hold booking text and an extra column. All of them are stored as text of up to 50
	''' characters, whatever they mean.
	''' </summary>
	<DisplayName("DocumentNumberFrom")>
	<System.ComponentModel.Description("Feld: sfil_v1. Beleg-Nr von")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_v1", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property DocumentNumberFrom As String Implements IFilter.DocumentNumberFrom
		Get
			Return GetRowValue(Of String)("DocumentNumberFrom", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DocumentNumberFrom", value)
		End Set
	End Property

	<DisplayName("DocumentNumberTo")>
	<System.ComponentModel.Description("Feld: sfil_b1. Beleg-Nr bis")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_b1", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property DocumentNumberTo As String Implements IFilter.DocumentNumberTo
		Get
			Return GetRowValue(Of String)("DocumentNumberTo", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DocumentNumberTo", value)
		End Set
	End Property

	''' <summary>
	''' Stored as text. Validating accepts it only in the dotted day, month, four-digit-year shapes
	''' listed there, with day and month of one or two digits.
	''' </summary>
	<DisplayName("DateFrom")>
	<System.ComponentModel.Description("Feld: sfil_v2. Datum von")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_v2", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property DateFrom As String Implements IFilter.DateFrom
		Get
			Return GetRowValue(Of String)("DateFrom", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DateFrom", value)
		End Set
	End Property

	<DisplayName("DateTo")>
	<System.ComponentModel.Description("Feld: sfil_b2. Datum bis")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_b2", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property DateTo As String Implements IFilter.DateTo
		Get
			Return GetRowValue(Of String)("DateTo", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("DateTo", value)
		End Set
	End Property

	<DisplayName("CostTypeFrom")>
	<System.ComponentModel.Description("Feld: sfil_v3. Kostenart von")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_v3", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property CostTypeFrom As String Implements IFilter.CostTypeFrom
		Get
			Return GetRowValue(Of String)("CostTypeFrom", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("CostTypeFrom", value)
		End Set
	End Property

	<DisplayName("CostTypeTo")>
	<System.ComponentModel.Description("Feld: sfil_b3. Kostenart bis")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_b3", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property CostTypeTo As String Implements IFilter.CostTypeTo
		Get
			Return GetRowValue(Of String)("CostTypeTo", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("CostTypeTo", value)
		End Set
	End Property

	''' <summary>
	''' Though it holds an amount, it is checked with Long.TryParse. A value with a decimal part,
	''' such as 12.50, is flagged invalid, while 1250 passes.
	''' </summary>
	<DisplayName("TotalFrom")>
	<System.ComponentModel.Description("Feld: sfil_v4. Total von (Betrag)")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_v4", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property TotalFrom As String Implements IFilter.TotalFrom
		Get
			Return GetRowValue(Of String)("TotalFrom", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("TotalFrom", value)
		End Set
	End Property

	<DisplayName("TotalTo")>
	<System.ComponentModel.Description("Feld: sfil_b4. Total bis (Betrag)")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_b4", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property TotalTo As String Implements IFilter.TotalTo
		Get
			Return GetRowValue(Of String)("TotalTo", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("TotalTo", value)
		End Set
	End Property

	''' <summary>
	''' Free text with no validation. It still counts for HasFilterParams whenever it holds
	''' non-blank characters.
	''' </summary>
	<DisplayName("BookingText")>
	<System.ComponentModel.Description("Feld: sfil_v5. Buchungstext")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_v5", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property BookingText As String Implements IFilter.BookingText
		Get
			Return GetRowValue(Of String)("BookingText", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("BookingText", value)
		End Set
	End Property

	''' <summary>
	''' ClearFilterParams leaves this column and ExtraCol1 as they are, but HasFilterParams does
	''' read them. Text left here therefore keeps a cleared filter reporting parameters.
	''' </summary>
	<DisplayName("ExtraCol0")>
	<System.ComponentModel.Description("Feld: sfil_b5. Zusatz Spalte 0")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_b5", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property ExtraCol0 As String Implements IFilter.ExtraCol0
		Get
			Return GetRowValue(Of String)("ExtraCol0", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("ExtraCol0", value)
		End Set
	End Property

	<DisplayName("MergeIdFrom")>
	<System.ComponentModel.Description("Feld: sfil_v6. Leistungsdaten-ID von")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_v6", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property MergeIdFrom As String Implements IFilter.MergeIdFrom
		Get
			Return GetRowValue(Of String)("MergeIdFrom", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("MergeIdFrom", value)
		End Set
	End Property

	<DisplayName("MergeIdTo")>
	<System.ComponentModel.Description("Feld: sfil_b6. Leistungsdaten-ID bis")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_b6", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property MergeIdTo As String Implements IFilter.MergeIdTo
		Get
			Return GetRowValue(Of String)("MergeIdTo", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("MergeIdTo", value)
		End Set
	End Property

	<DisplayName("CostProfitCenterMethodFrom")>
	<System.ComponentModel.Description("Feld: sfil_v7. Kosten-, Stelle/Träger Methode von")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_v7", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property CostProfitCenterMethodFrom As String Implements IFilter.CostProfitCenterMethodFrom
		Get
			Return GetRowValue(Of String)("CostProfitCenterMethodFrom", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("CostProfitCenterMethodFrom", value)
		End Set
	End Property

	<DisplayName("CostProfitCenterMethodTo")>
	<System.ComponentModel.Description("Feld: sfil_b7. Kosten-, Stelle/Träger Methode bis")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_b7", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property CostProfitCenterMethodTo As String Implements IFilter.CostProfitCenterMethodTo
		Get
			Return GetRowValue(Of String)("CostProfitCenterMethodTo", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("CostProfitCenterMethodTo", value)
		End Set
	End Property

	''' <summary>
	''' Stored in the v8 column like a lower bound but has no upper counterpart; the matching b8
	''' column is ExtraCol1.
	''' </summary>
	<DisplayName("User")>
	<System.ComponentModel.Description("Feld: sfil_v8. Benutzer")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_v8", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property User As String Implements IFilter.User
		Get
			Return GetRowValue(Of String)("User", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("User", value)
		End Set
	End Property

	<DisplayName("ExtraCol1")>
	<System.ComponentModel.Description("Feld: sfil_b8. Zusatz Spalte 1")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadataAttribute(FieldName:="sfil_b8", Usage:=Usage.All, MaxLength:=50)>
	<Editable(True)>
	<Browsable(True)>
	Public Property ExtraCol1 As String Implements IFilter.ExtraCol1
		Get
			Return GetRowValue(Of String)("ExtraCol1", "")
		End Get
		Set(value As String)
			SetRowValue(Of String)("ExtraCol1", value)
		End Set
	End Property

	''' <summary>
	''' Marked obsolete so callers compiling against it get a warning pointing to Manager, which it
	''' returns unchanged. Browsable(False) keeps it out of property lists.
	''' </summary>
	<Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf &
			  "Please use the ""Manager"" property from now on!")>
	<Browsable(False)>
	<[ReadOnly](True)>
	Public ReadOnly Property Application As Application Implements IFilter.Application
		Get
			Return Manager
		End Get
	End Property

	<Browsable(True)>
	<[ReadOnly](True)>
	Public ReadOnly Property Myself As Filter Implements IFilter.Myself
		Get
			Return Me
		End Get
	End Property

	''' <summary>
	''' Both reference-data hooks do no work here and simply report success to the base class.
	''' </summary>
	Protected Overrides Function DeleteReferenceData() As Boolean
		Return True
	End Function

	Protected Overrides Function SaveReferenceData() As Boolean
		Return True
	End Function

	''' <summary>
	''' Each check runs on its own, so several columns can carry an error after one call. An empty
	''' or null value is skipped, so an unset bound is always accepted. Bounds are checked one by
	''' one; nothing compares a from value with its to value.
	''' </summary>
	Protected Overrides Function Validating() As Boolean
		' Errors from an earlier run are cleared first. Without this, a column corrected since
		' then would keep its old message.
		ClearErrors()

		' Day and month may each have one or two digits, but the year needs four and the separator
		' must be a dot. With InvariantCulture and DateTimeStyles.None, surrounding spaces and
		' other separators are rejected.
		Dim formats As String() = {"d.MM.yyyy", "dd.MM.yyyy", "dd.M.yyyy", "d.M.yyyy"}
		' l and d only receive parse results that are then discarded. They are needed because
		' TryParse takes an output argument.
		Dim l As Long
		Dim d As DateTime
		' Long.TryParse allows a leading sign and surrounding spaces, so " -42 " passes, while
		' "42a" or "4,200" is flagged.
		If Not String.IsNullOrEmpty(DocumentNumberFrom) AndAlso Not Long.TryParse(DocumentNumberFrom, l) Then SetColumnError("Filter field Document from is not valid", NameOf(DocumentNumberFrom))
		If Not String.IsNullOrEmpty(DocumentNumberTo) AndAlso Not Long.TryParse(DocumentNumberTo, l) Then SetColumnError("Filter field Document to is not valid", NameOf(DocumentNumberTo))
		If Not String.IsNullOrEmpty(DateFrom) AndAlso Not DateTime.TryParseExact(DateFrom, formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then SetColumnError("Filter field Date from is not valid", NameOf(DateFrom))
		If Not String.IsNullOrEmpty(DateTo) AndAlso Not DateTime.TryParseExact(DateTo, formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then SetColumnError("Filter field Date to is not valid", NameOf(DateTo))
		' Only the document, date and total bounds are checked here. The remaining text columns
		' accept anything within their length.
		If Not String.IsNullOrEmpty(TotalFrom) AndAlso Not Long.TryParse(TotalFrom, l) Then SetColumnError("Filter field Total from is not valid", NameOf(TotalFrom))
		If Not String.IsNullOrEmpty(TotalTo) AndAlso Not Long.TryParse(TotalTo, l) Then SetColumnError("Filter field Total to is not valid", NameOf(TotalTo))


		' The result is False whatever the checks found. Problems are reported only through the
		' column errors set above.
		Return False
	End Function

	''' <summary>
	''' Resets the bound and text columns and Name to empty strings. Module, Operator and the two
	''' extra columns keep their values.
	''' </summary>
	Public Sub ClearFilterParams() Implements IFilter.ClearFilterParams
		DocumentNumberFrom = ""
		DocumentNumberTo = ""
		DateFrom = ""
		DateTo = ""
		CostTypeFrom = ""
		CostTypeTo = ""
		TotalFrom = ""
		Name = ""
		TotalTo = ""
		BookingText = ""
		CostProfitCenterMethodFrom = ""
		CostProfitCenterMethodTo = ""
		MergeIdFrom = ""
		MergeIdTo = ""
		User=""
	End Sub

	''' <summary>
	''' Walks the type's properties through TypeDescriptor, so a new string property added to Filter
	''' is picked up without changes here. With only BookingText set to "abc", the loop returns True
	''' on reaching it. With every text column empty or blank, it falls through to False.
	''' </summary>
	Public Function HasFilterParams() As Boolean Implements IFilter.HasFilterParams
		' TypeDescriptor.GetProperties on the type also lists inherited public properties, which
		' is why the type and read-only tests below matter.
		If props Is Nothing Then props = TypeDescriptor.GetProperties(GetType(Filter))
		For Each prop As PropertyDescriptor In props
			' Read-only properties are skipped, which also drops Key, Id, Application and
			' Myself. Myself always returns Me, so counting it would make every filter look
			' set. Name is skipped so that a named but otherwise empty filter still counts as
			' empty. The parameters are the text properties; Module, Operator and the entity's
			' own flags always hold a value and are skipped too.
			If prop.IsReadOnly OrElse prop.PropertyType IsNot GetType(String) OrElse String.Equals(prop.Name, NameOf(Name)) Then Continue For
			' CStr of a null value gives Nothing, and IsNullOrWhiteSpace treats that, an empty
			' string and text of only spaces alike. So "   " counts as unset.
			If Not String.IsNullOrWhiteSpace(CStr(prop.GetValue(Me))) Then Return True
		Next
		' Reached only when no property counted as set.
		Return False
	End Function
End Class

''' <summary>
''' Holds no state of its own: the constructors and interface members all forward to the Table base.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(INumberRanges))>
<Guid("408C5672-87BC-4200-BB26-88CEE44AC565")>
<DisplayName("Nummernkreise")>
<Description("Tabelle: nrc_main")>
<GridEditableAttribute(False)>
<EntityClassMetadataAttribute(TableName:="nrc_main", DataTableName:="NumberRanges", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class NumberRanges
	Inherits Table(Of NumberRange, Application)
	Implements INumberRanges

	''' <summary>
	''' The constructors are Friend, so only code in this assembly creates these lists. The
	''' overloads taking a filter expression pass Nothing as the list source, and an empty sort when
	''' none is given.
	''' </summary>
	Friend Sub New(manager As Application)
		MyBase.New(manager)
	End Sub

	Friend Sub New(manager As Application, ByVal noLoadData As Boolean)
		MyBase.New(manager, noLoadData)
	End Sub

	Friend Sub New(manager As Application, filterExpression As String, sort As String)
		MyBase.New(manager, Nothing, filterExpression, sort)
	End Sub

	Friend Sub New(manager As Application, filterExpression As String)
		MyBase.New(manager, Nothing, filterExpression, "")
	End Sub

	''' <summary>
	''' These overloads take a delegate that yields the rows, plus the list the rows come from, and
	''' forward both unchanged to the base.
	''' </summary>
	Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of NumberRange)), sort As String, sourceList As NumberRanges)
		MyBase.New(manager, getList, sort, sourceList)
	End Sub

	Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of NumberRange)), sourceList As NumberRanges)
		MyBase.New(manager, getList, "", sourceList)
	End Sub

	''' <summary>
	''' The private implementations keep these interface members off the class's public surface,
	''' while mapping each one to the matching base member.
	''' </summary>
	Private ReadOnly Property INumberRanges_Item(index As Integer) As NumberRange Implements INumberRanges.Item
		Get
			Return MyBase.Item(index)
		End Get
	End Property

	Private ReadOnly Property INumberRanges_Count As Integer Implements INumberRanges.Count
		Get
			Return MyBase.Count
		End Get
	End Property

	<Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf &
			  "Please use the ""Manager"" property from now on!")>
	<Browsable(False)>
	<[ReadOnly](True)>
	Public ReadOnly Property Application As Application Implements INumberRanges.Application
		Get
			Return Manager
		End Get
	End Property

	Private Sub INumberRanges_Add(numberRange As NumberRange) Implements INumberRanges.Add
		MyBase.Add(numberRange)
	End Sub

	Private Sub INumberRanges_Remove(numberRange As NumberRange) Implements INumberRanges.Remove
		MyBase.Remove(numberRange)
	End Sub

	''' <summary>
	''' Linear search over the loaded rows that returns the first row whose Id equals id, or Nothing
	''' when the list is empty or nothing matches. Object.Equals compares the boxed Integers by
	''' value, so 7 matches 7.
	''' </summary>
	Public Function ItemByPk(id As Integer) As NumberRange Implements INumberRanges.ItemByPk
		' The early return only saves starting an enumeration; the query below would also yield
		' Nothing on an empty list.
		If Me.Count <= 0 Then Return Nothing
		Return Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault()
	End Function

	''' <summary>
	''' Matches on Id just as ItemByPk does, so both lookups return the same row for the same
	''' argument.
	''' </summary>
	Public Function ItemByUk(id As Integer) As NumberRange Implements INumberRanges.ItemByUk
		If Me.Count <= 0 Then Return Nothing
		Return Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault()
	End Function

	Private Sub INumberRanges_Requery() Implements INumberRanges.Requery
		MyBase.Requery()
	End Sub

	''' <summary>
	''' Calls the base Save with False fixed, so callers going through the interface can't pass the
	''' other value of that flag.
	''' </summary>
	Private Function INumberRanges_Save() As Boolean Implements INumberRanges.Save
		Return MyBase.Save(False)
	End Function

	Private Function INumberRanges_GetEnumerator() As System.Collections.IEnumerator Implements INumberRanges.GetEnumerator
		Return MyBase.GetEnumerator()
	End Function

End Class
