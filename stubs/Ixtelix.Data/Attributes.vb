' Stand-in for the maker's Ixtelix.Data metadata attributes: the entity and member descriptions the entity classes carry.
Namespace Ixtelix.Data

    ''' <summary>
    ''' How a member is offered in generated views.
    ''' </summary>
    Public Enum Usage
        None = 0
        [Default] = 1
        Standard = 2
        All = 3
        VirtualField = 4
    End Enum

    ''' <summary>
    ''' Table of an entity: TableName is the table in the database, DataTableName the shared
    ''' table in the data set; DefaultSort applies when a list gives no sort.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public NotInheritable Class EntityClassMetadataAttribute
        Inherits Attribute

        Public Property TableName As String
        Public Property DataTableName As String
        Public Property ConflictOption As ConflictOption = ConflictOption.OverwriteChanges
        Public Property FilteringOnServer As Boolean
        Public Property DefaultSort As String
    End Class

    ''' <summary>
    ''' Field of an entity member in the database and its description.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field, Inherited:=True)>
    Public NotInheritable Class EntityMemberMetadataAttribute
        Inherits Attribute

        Public Property FieldName As String
        Public Property Usage As Usage
        Public Property MaxLength As Integer
        Public Property IsUnique As Boolean
        Public Property IsPrimaryKey As Boolean
        Public Property NoSearch As Boolean
        Public Property NoFilter As Boolean
        Public Property IsForeignKey As Boolean
        Public Property PkTableName As String
        Public Property PkFieldName As String
    End Class

    ''' <summary>
    ''' Whether a grid may edit the entities of a class.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public NotInheritable Class GridEditableAttribute
        Inherits Attribute

        Public Sub New(editable As Boolean)
            Me.Editable = editable
        End Sub

        Public ReadOnly Property Editable As Boolean
    End Class

    ''' <summary>
    ''' Database column of a member: type name, column name, length, nullability, writability and
    ''' default value.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property, Inherited:=True)>
    Public NotInheritable Class DataColumnDbTypeAttribute
        Inherits Attribute

        Public Sub New(dbTypeName As String, columnName As String, length As Integer, allowDBNull As Boolean, isWritable As Boolean, defaultValue As Object)
            Me.DbTypeName = dbTypeName
            Me.ColumnName = columnName
            Me.Length = length
            Me.AllowDBNull = allowDBNull
            Me.IsWritable = isWritable
            Me.DefaultValue = defaultValue
        End Sub

        Public ReadOnly Property DbTypeName As String
        Public ReadOnly Property ColumnName As String
        Public ReadOnly Property Length As Integer
        Public ReadOnly Property AllowDBNull As Boolean
        Public ReadOnly Property IsWritable As Boolean
        Public ReadOnly Property DefaultValue As Object
    End Class

    ''' <summary>Marks the primary key member of an entity.</summary>
    <AttributeUsage(AttributeTargets.Property, Inherited:=True)>
    Public NotInheritable Class PrimaryKeyAttribute
        Inherits Attribute
    End Class

    ''' <summary>Marks a unique key member of an entity.</summary>
    <AttributeUsage(AttributeTargets.Property, Inherited:=True)>
    Public NotInheritable Class UniqueKeyAttribute
        Inherits Attribute
    End Class

End Namespace
