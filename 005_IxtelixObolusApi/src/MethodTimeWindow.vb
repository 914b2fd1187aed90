' Represents one row of table kos_zei (data table MethodTimeWindows), a month range attached to a
' method, as a COM-visible entity. Each property reads or writes a row value named after the
' property through GetRowValue and SetRowValue, with a default when the value is missing. The
' attributes supply field names, lengths and key flags for the data layer. The validation, save
' and delete hooks do no work and report success, and conflicting updates overwrite stored
' changes.
Imports Ixtelix.Data
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.ComponentModel.DataAnnotations
Imports Ixtelix.Obolus.Dal

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IMethodTimeWindow))>
<Guid("70EA4643-57FC-4676-A619-76F10DA7A6D7")>
<ComponentModel.DisplayName("Zeitfenster")>
<ComponentModel.Description("Tabelle: kos_zei")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="kos_zei", DataTableName:="MethodTimeWindows", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class MethodTimeWindow
        Inherits Ixtelix.Data.DataRowObject(Of Application)
        Implements IMethodTimeWindow

    ''' <summary>
    ''' Displays as its Key text, which is empty when the row has no key.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Key
    End Function

    ''' <summary>
    ''' Returns True without checks, so any combination of fields, including MonthFrom greater than
    ''' MonthTo, passes this hook.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Does nothing and reports success; SaveReferenceData below behaves the same way.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    <ComponentModel.DisplayName("Key")>
    <ComponentModel.Description("Feld: kzei_key. 1_17_1_M77_21")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kzei_key", Usage:=Usage.None, MaxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Key As String Implements IMethodTimeWindow.Key
        Get
            Return GetRowValue(Of String)("Key", "")
        End Get
    End Property


    ''' <summary>
    ''' The metadata marks this as the primary and unique key, but it is read-only here and reads 0
    ''' when the row has no value.
    ''' </summary>
    <DisplayName("Zeitfenster-Nummer")>
    <ComponentModel.Description("Feld: kzei_zei. 21")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kzei_zei", Usage:=Usage.None, IsPrimaryKey:=True, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Id As Integer Implements IMethodTimeWindow.Id
        Get
            Return GetRowValue(Of Integer)("Id", 0)
        End Get
    End Property

    <DisplayName("Methode")>
    <ComponentModel.Description("Feld: kzei_met. M77")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kzei_met", Usage:=Usage.None, MaxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public Property MetId As String Implements IMethodTimeWindow.MetId
        Get
            Return GetRowValue(Of String)("MetId", "")
        End Get
        Set(value As String)
            SetRowValue(Of String)("MetId", value)
        End Set
    End Property


    ''' <summary>
    ''' Month numbers are stored as plain integers. Neither this setter nor MonthTo's limits the
    ''' range, and 0 is returned when unset.
    ''' </summary>
    <DisplayName("Monat von")>
    <ComponentModel.Description("Feld: kzei_von. 2")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kzei_von", Usage:=Usage.None)>
    <Editable(True)>
    <Browsable(True)>
    Public Property MonthFrom As Integer Implements IMethodTimeWindow.MonthFrom
        Get
            Return GetRowValue(Of Integer)("MonthFrom", 0)
        End Get
        Set(value As Integer)
            SetRowValue(Of Integer)("MonthFrom", value)
        End Set
    End Property

    <DisplayName("Monat bis")>
    <ComponentModel.Description("Feld: kzei_bis. 5")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="kzei_bis", Usage:=Usage.None)>
    <Editable(True)>
    <Browsable(True)>
    Public Property MonthTo As Integer Implements IMethodTimeWindow.MonthTo
        Get
            Return GetRowValue(Of Integer)("MonthTo", 0)
        End Get
        Set(value As Integer)
            SetRowValue(Of Integer)("MonthTo", value)
        End Set
    End Property


    ''' <summary>
    ''' Returns the same object as Manager and is hidden from property grids.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!")>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application As Application
        Get
            Return Manager
        End Get
    End Property

    ''' <summary>
    ''' Returns the instance itself through the interface; it is visible but read-only in property
    ''' grids.
    ''' </summary>
    <Browsable(True)>
    <[ReadOnly](True)>
    Public ReadOnly Property Myself As MethodTimeWindow Implements IMethodTimeWindow.Myself
        Get
            Return Me
        End Get
    End Property

End Class
