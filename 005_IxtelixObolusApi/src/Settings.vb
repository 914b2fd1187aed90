' Exposes the Settings table to COM as a collection of Setting rows, and each Setting is one row
' keyed by name, client number and business-year number. Reads go through GetValue, which finds a
' row with ItemById and falls back to a default. Writes go through AddOrUpdateValue, which changes
' the Value of a matching row or adds a new one. GetFormatValue and SetFormatValue fix the client
' number to Manager.ClientNumber and the year to 0. Setting defines equality on the same three key
' parts, and its hash uses only the name.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(ISettings))>
<Guid("99E0C265-C9FE-4EB7-A328-112D24F03ABC")>
<DisplayName("Settings")>
<Description("Tabelle: Settings")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="Settings", DataTableName:="Settings", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Settings
	Inherits Table(Of Setting, Application)
	Implements ISettings

	Friend Sub New(manager As Application)
		MyBase.New(manager)
	End Sub

	Friend Sub New(manager As Application, noLoadData As Boolean)
		MyBase.New(manager, noLoadData)
	End Sub

	Friend Sub New(manager As Application, filterExpression As String, sort As String)
		MyBase.New(manager, Nothing, filterExpression, sort)
	End Sub

	Friend Sub New(manager As Application, filterExpression As String)
		MyBase.New(manager, Nothing, filterExpression, "")
	End Sub

	Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of Setting)), sort As String, sourceList As Settings)
		MyBase.New(manager, getList, sort, sourceList)
	End Sub

	Friend Sub New(manager As Application, getList As Func(Of IEnumerable(Of Setting)), sourceList As Settings)
		MyBase.New(manager, getList, "", sourceList)
	End Sub

#Region "ISettings Interface Implementierung"

	'Implementierung des Interface (ISettings)
	Private ReadOnly Property GetItem(index As Integer) As Setting Implements ISettings.Item
		Get
			Return MyBase.Item(index)
		End Get
	End Property

	Private ReadOnly Property GetCount() As Integer Implements ISettings.Count
		Get
			Return MyBase.Count
		End Get
	End Property

	<Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!", False)>
	<Browsable(False)>
	<[ReadOnly](True)>
	Public Shadows ReadOnly Property Application As Application
		Get
			Return MyBase.Manager
		End Get
	End Property
	Private Sub Add(setting As Setting) Implements ISettings.Add
		MyBase.Add(setting)
	End Sub

	Private Sub Remove(setting As Setting) Implements ISettings.Remove
		MyBase.Remove(setting)
	End Sub

	''' <summary>
	''' Matches on Id alone with Object.Equals, so the match is case-sensitive and ignores CliNr and
	''' BYNr. When a name exists for several clients or years, the first such row is returned.
	''' </summary>
	Public Overloads Function ItemByPk(id As String) As Setting

		If MyBase.Count <= 0 Then
			Return Nothing
		End If

		Return Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault

	End Function
	''' <summary>
	''' Looks up by the Key column, which the Setting metadata marks unique, using an exact
	''' comparison.
	''' </summary>
	Public Function ItemByUk(key As String) As Setting
		If MyBase.Count <= 0 Then
			Return Nothing
		End If
		Return Me.Where(Function(itm) Object.Equals(itm.Key, key)).FirstOrDefault
	End Function

	Private Sub Requery() Implements ISettings.Requery
		MyBase.Requery()
	End Sub
	Private Function Save() As Boolean Implements ISettings.Save
		Return MyBase.Save(False)
	End Function

	Private Function ISettings_GetEnumerator() As IEnumerator Implements ISettings.GetEnumerator
		Return MyBase.GetEnumerator()
	End Function

#End Region

	''' <summary>
	''' Parameterized property that forwards to FindById; GetValue and AddOrUpdateValue both locate
	''' rows through it.
	''' </summary>
	Public ReadOnly Property ItemById(id As String, cliNr As Integer, byNr As Integer) As Setting
		Get
			Return FindById(id, cliNr, byNr)
		End Get
	End Property

	Public Overloads Function FindById(id As String, cliNr As Integer, byNr As Integer) As Setting

		' A Nothing, empty or whitespace-only id yields Nothing without scanning.
		If String.IsNullOrWhiteSpace(id) Then
			Return Nothing
		End If

		' The name is compared without regard to case under the current culture, while the numbers
		' must match exactly. For example, FindById("Format", 3, 0) finds a row FORMAT/3/0 but not
		' Format/3/1.
		Return Me.Where(Function(itm) String.Equals(itm.Id, id, StringComparison.CurrentCultureIgnoreCase) AndAlso itm.CliNr = cliNr AndAlso itm.BYNr = byNr).FirstOrDefault

	End Function

	''' <summary>
	''' Unlike FindById, this test is ordinal and case-insensitive, and it ignores client and year,
	''' so a name used under any client counts.
	''' </summary>
	Private Overloads Function Exists(id As String) As Boolean
		If String.IsNullOrWhiteSpace(id) Then
			Return False
		End If
		For Each item As Setting In Me
			If item.Id.Equals(id, StringComparison.OrdinalIgnoreCase) Then
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>
	''' For example, with ClientNumber 5, GetFormatValue("X", "d") returns the Value of row X/5/0,
	''' or "d" when that row is absent.
	''' </summary>
	Friend Function GetFormatValue(id As String, Optional defValue As String = Nothing) As String
		Return GetValue(id, MyBase.Manager.ClientNumber, 0, defValue)
	End Function

	''' <summary>
	''' Writes to the same name/client/year-0 row that GetFormatValue reads.
	''' </summary>
	Friend Sub SetFormatValue(id As String, value As String)
		AddOrUpdateValue(id, MyBase.Manager.ClientNumber, 0, value)
	End Sub

	''' <summary>
	''' A missing row returns defValue, which is Nothing unless given. A found row returns its Value
	''' even when that Value is empty.
	''' </summary>
	Friend Function GetValue(id As String, cliNr As Integer, byNr As Integer, Optional defValue As String = Nothing) As String
		Dim setting As Setting = ItemById(id, cliNr, byNr)
		If setting IsNot Nothing Then
			Return setting.Value
		Else
			Return defValue
		End If
	End Function

	''' <summary>
	''' When the row exists, its Value is changed in place, so this path never adds a second row for
	''' the same name, client and year.
	''' </summary>
	Friend Sub AddOrUpdateValue(id As String, cliNr As Integer, byNr As Integer, value As String)
		Dim setting As Setting = ItemById(id, cliNr, byNr)
		If setting IsNot Nothing Then
			setting.Value = value
			Return
		End If
		' Key has no setter, so a new row keeps the getter's "" default for it.
		setting = New Setting()
		setting.Id = id
		setting.CliNr = cliNr
		setting.BYNr = byNr
		setting.Value = value
		' Calls the base Add directly, since the class's own Add is private to ISettings.
		MyBase.Add(setting)
	End Sub
End Class

''' <summary>
''' Metadata maps this row class to the same Settings table as the collection.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(ISetting))>
<Guid("0BDFD634-2BEC-4BE4-A50F-4CCFF9FF89A9")>
<DisplayName("Settings")>
<Description("Tabelle: Settings")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="Settings", DataTableName:="Settings", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Setting
	Inherits DataRowObject(Of Application)
	Implements ISetting

	Public Sub New()
	End Sub

	<DisplayName("Key")>
	<Description("Feld: set_key")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadata(FieldName:="set_key", Usage:=Usage.None, MaxLength:=250, IsUnique:=True)>
	<Editable(True)>
	<Browsable(True)>
	Public ReadOnly Property Key As String Implements ISetting.Key
		Get
			Return Me.GetRowValue(Of String)("Key", "")
		End Get
	End Property

	''' <summary>
	''' Together with set_man and set_ges, set_name forms the composite primary key that Equals
	''' mirrors.
	''' </summary>
	<DisplayName("Name")>
	<Description("Feld: set_name")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadata(FieldName:="set_name", Usage:=Usage.None, MaxLength:=50, IsPrimaryKey:=True)>
	<Editable(True)>
	<Browsable(True)>
	Public Property Id As String Implements ISetting.Id
		Get
			Return Me.GetRowValue(Of String)("Id", "")
		End Get
		Set(value As String)
			MyBase.SetRowValue(Of String)("Id", value)
		End Set
	End Property

	<DisplayName("Value")>
	<Description("Feld: set_value")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadata(FieldName:="set_value", Usage:=Usage.None, MaxLength:=500)>
	<Editable(True)>
	<Browsable(True)>
	Public Property Value As String Implements ISetting.Value
		Get
			Return Me.GetRowValue(Of String)("Value", "")
		End Get
		Set(value As String)
			MyBase.SetRowValue(Of String)("Value", value)
		End Set
	End Property

	''' <summary>
	''' Friend and not browsable, so only code in this assembly sets the client number; it defaults
	''' to 0.
	''' </summary>
	<DisplayName("ClientNumber")>
	<Description("Feld: set_man")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadata(FieldName:="set_man", Usage:=Usage.None, IsPrimaryKey:=True)>
	<Editable(True)>
	<Browsable(False)>
	Friend Property CliNr As Integer
		Get
			Return Me.GetRowValue(Of Integer)("CliNr", 0)
		End Get
		Set(value As Integer)
			MyBase.SetRowValue(Of Integer)("CliNr", value)
		End Set
	End Property

	<DisplayName("BusinessYearNr")>
	<Description("Feld: set_ges")>
	<Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
	<EntityMemberMetadata(FieldName:="set_ges", Usage:=Usage.None, IsPrimaryKey:=True)>
	<Editable(True)>
	<Browsable(False)>
	Friend Property BYNr As Integer
		Get
			Return Me.GetRowValue(Of Integer)("BYNr", 0)
		End Get
		Set(value As Integer)
			MyBase.SetRowValue(Of Integer)("BYNr", value)
		End Set
	End Property

	<Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!", False)>
	<Browsable(False)>
	<[ReadOnly](True)>
	Public ReadOnly Property Application As Application
		Get
			Return MyBase.Manager
		End Get
	End Property

	<Browsable(True)>
	<[ReadOnly](True)>
	Public ReadOnly Property Myself As Setting
		Get
			Return Me
		End Get
	End Property

	''' <summary>
	''' Builds Id=Value. If only the Id is non-blank you get the Id alone, if only the Value is
	''' non-blank you get "=Value", and if both are blank you get "". For example, Id Lang with
	''' Value de gives Lang=de.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim result As String = ""
		If Not String.IsNullOrWhiteSpace(Id) Then
			result = Id
		End If
		If Not String.IsNullOrWhiteSpace(Value) Then
			result = result & "=" & Value
		End If
		Return result
	End Function

	''' <summary>
	''' Reports success unconditionally, so deleting or saving a Setting involves no related data.
	''' </summary>
	Protected Overrides Function DeleteReferenceData() As Boolean
		Return True
	End Function

	Protected Overrides Function SaveReferenceData() As Boolean
		Return True
	End Function

	''' <summary>
	''' Always passes, so every Setting is accepted as valid.
	''' </summary>
	Protected Overrides Function Validating() As Boolean
		Return True
	End Function

	''' <summary>
	''' The runtime types must be identical, so a subclass instance is never equal. Then CliNr, BYNr
	''' and Id are compared, the Id ordinally and without regard to case. Value and Key are not
	''' compared.
	''' </summary>
	Public Overrides Function Equals(obj As Object) As Boolean
		If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType()) Then
			Return False
		End If
		Dim other As Setting = DirectCast(obj, Setting)
		If CliNr <> other.CliNr Then
			Return False
		ElseIf BYNr <> other.BYNr Then
			Return False
		Else
			Return Id.Equals(other.Id, StringComparison.OrdinalIgnoreCase)
		End If
	End Function

	''' <summary>
	''' Overloads the shared Object.Equals; a Nothing second argument returns False, so
	''' Equals(Nothing, Nothing) is False here.
	''' </summary>
	Public Overloads Shared Function Equals(a As Object, b As Object) As Boolean
		If b Is Nothing Then
			Return False
		End If
		If a Is Nothing OrElse Not a.GetType().Equals(b.GetType()) Then
			Return False
		End If
		Dim o As Setting = DirectCast(a, Setting)
		Dim m As Setting = DirectCast(b, Setting)
		Return o.Equals(m)
	End Function

	''' <summary>
	''' Only Id feeds the hash, upper-cased, so settings that are equal share a hash. The same name
	''' under different clients or years also shares a hash, and Equals then tells them apart.
	''' </summary>
	Public Overrides Function GetHashCode() As Integer
		Return Id.ToUpperInvariant().GetHashCode()
	End Function

	''' <summary>
	''' Nothing sorts before any setting. Otherwise only the Id is compared, by culture and without
	''' regard to case, so rows that differ only in CliNr or BYNr compare as 0.
	''' </summary>
	Public Shared Function Compare(a As Setting, b As Setting) As Integer
		If a Is Nothing Then
			If b Is Nothing Then
				Return 0
			Else
				Return -1
			End If
		ElseIf b Is Nothing Then
			Return 1
		Else
			Return String.Compare(a.Id, b.Id, StringComparison.CurrentCultureIgnoreCase)
		End If
	End Function

	''' <summary>
	''' A Nothing left operand gives True only against Nothing.
	''' </summary>
	Public Shared Operator =(objA As Setting, objB As Setting) As Boolean
		If objA Is Nothing Then
			Return objB Is Nothing
		End If
		' A non-Nothing left side defers to Equals, which returns False for a Nothing right side.
		Return objA.Equals(objB)
	End Operator

	''' <summary>
	''' With a Nothing left operand this returns the opposite of =.
	''' </summary>
	Public Shared Operator <>(objA As Setting, objB As Setting) As Boolean
		If objA Is Nothing Then
			Return objB IsNot Nothing
		End If
		Return Not objA.Equals(objB)
	End Operator

End Class
