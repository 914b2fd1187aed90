' Stand-in for the maker's Entity.DBShema: reads the .dbdf schema (a small XML file) into tables and columns.
Imports System.IO
Imports System.Xml.Linq

Namespace Entity.DBShema

    ''' <summary>
    ''' One version of the database schema as read from a .dbdf file:
    ''' &lt;Schema ArgColumns="..."&gt;&lt;Table Name="..." Args="..."&gt;&lt;Column Name="..." Property="..." Type="..." Length="..." PrimaryKey="true"/&gt;...
    ''' ArgColumns names the columns that the leading statement arguments filter; a table's Args
    ''' names the columns filtered by the arguments its callers add.
    ''' </summary>
    Public Class SchemaVersion

        Public ReadOnly Property ArgColumns As New List(Of String)
        Public ReadOnly Property Tables As New List(Of Table)

        ''' <summary>
        ''' The tables not marked Active="false".
        ''' </summary>
        Public ReadOnly Property ActiveTables As IEnumerable(Of Table)
            Get
                Return Tables.Where(Function(t) t.Active)
            End Get
        End Property

        Public Function FindTable(name As String) As Table
            Return Tables.FirstOrDefault(Function(t) String.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Shared Function Read(content As Byte()) As SchemaVersion
            Using ms As New MemoryStream(content)
                Return Read(XDocument.Load(ms))
            End Using
        End Function

        Public Shared Function Read(doc As XDocument) As SchemaVersion
            Dim result As New SchemaVersion()
            result.ArgColumns.AddRange(SplitList(CStr(doc.Root.Attribute("ArgColumns"))))
            For Each tEl In doc.Root.Elements("Table")
                Dim tbl As New Table(CStr(tEl.Attribute("Name")), CStr(tEl.Attribute("Active")) <> "false", SplitList(CStr(tEl.Attribute("Args"))))
                For Each cEl In tEl.Elements("Column")
                    Dim len As Integer = If(cEl.Attribute("Length") Is Nothing, 0, CInt(cEl.Attribute("Length")))
                    tbl.Columns.Add(New Column(CStr(cEl.Attribute("Name")), CStr(cEl.Attribute("Property")), New ColumnDataType(CStr(cEl.Attribute("Type")), len), CStr(cEl.Attribute("PrimaryKey")) = "true"))
                Next
                result.Tables.Add(tbl)
            Next
            Return result
        End Function

        Private Shared Function SplitList(value As String) As String()
            If String.IsNullOrWhiteSpace(value) Then Return New String() {}
            Return value.Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s.Length > 0).ToArray()
        End Function
    End Class

    Public Class Table
        Public Sub New(name As String, active As Boolean, args As IEnumerable(Of String))
            Me.Name = name
            Me.Active = active
            Me.Args = args.ToList()
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Active As Boolean
        ''' <summary>Columns (database names) filtered by the arguments a caller adds to a statement.</summary>
        Public ReadOnly Property Args As List(Of String)
        Public ReadOnly Property Columns As New Columns()
    End Class

    Public Class Columns
        Inherits List(Of Column)

        Public Function ByName(name As String) As Column
            Return Me.FirstOrDefault(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class Column
        Public Sub New(name As String, propertyName As String, dataType As ColumnDataType, primaryKey As Boolean)
            Me.Name = name
            Me.PropertyName = If(String.IsNullOrEmpty(propertyName), name, propertyName)
            Me.DataType = dataType
            Me.PrimaryKey = primaryKey
        End Sub

        ''' <summary>Name of the column in the database.</summary>
        Public ReadOnly Property Name As String
        ''' <summary>Name under which the entities read the value (the property name); the database name when none is given.</summary>
        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property DataType As ColumnDataType
        Public ReadOnly Property PrimaryKey As Boolean
    End Class

    Public Class ColumnDataType
        Public Sub New(name As String, length As Integer)
            Me.Name = name
            Me.Length = length
        End Sub

        ''' <summary>String, Int32, Int64, Double, Boolean or DateTime.</summary>
        Public ReadOnly Property Name As String
        Public ReadOnly Property Length As Integer

        Public Function GetNetType() As Type
            Select Case Name
                Case "Int32" : Return GetType(Integer)
                Case "Int64" : Return GetType(Long)
                Case "Double" : Return GetType(Double)
                Case "Boolean" : Return GetType(Boolean)
                Case "DateTime" : Return GetType(DateTime)
                Case Else : Return GetType(String)
            End Select
        End Function

        ''' <summary>The type written in CREATE TABLE.</summary>
        Public Function GetSqlType() As String
            Select Case Name
                Case "Int32" : Return "INTEGER"
                Case "Int64" : Return "BIGINT"
                Case "Double" : Return "DOUBLE"
                Case "Boolean" : Return "BIT"
                Case "DateTime" : Return "DATETIME"
                Case Else : Return String.Format("NVARCHAR({0})", If(Length > 0, Length, 255))
            End Select
        End Function
    End Class

End Namespace
