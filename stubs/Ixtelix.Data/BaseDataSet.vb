' Stand-in for the maker's Ixtelix.Data.BaseDataSet: the shared data set of a product, its connection, transactions, schema and statements.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Resources
Imports System.Text
Imports System.Text.RegularExpressions
Imports Entity.DBShema

Namespace Ixtelix.Data

    ''' <summary>
    ''' Holds one shared DataTable per entity table (named by EntityClassMetadata.DataTableName),
    ''' the open connection and the loaded .dbdf schema. Statements are built from the schema;
    ''' their values always travel as parameters. A subclass sends them to the provider's adapter
    ''' (LoadFromTable, StoreTable, ExecuteNonQuery, ExecuteScalar).
    ''' </summary>
    Public MustInherit Class BaseDataSet
        Inherits DataSet
        Implements INotifyPropertyChanged, INotifyPropertyChanging

        ''' <summary>
        ''' Parameter values of the statement being executed on this thread; the adapter takes them
        ''' when it builds the command.
        ''' </summary>
        <ThreadStatic()> Friend Shared PendingParameters As Object()
        <ThreadStatic()> Private Shared _lastStatement As SqlStatement

        Private _connection As IDbConnection
        Private _transaction As IDbTransaction
        Private _transactionDepth As Integer
        Private _providerName As String = ""
        Private _connectionString As String = ""
        Private _dbdfVersion As SchemaVersion
        Private _dbdfFilePath As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

        ''' <summary>
        ''' Raised by DestroyDS after every loaded table was dropped.
        ''' </summary>
        Public Event DataSetDestroyed As EventHandler

        Protected Sub New()
            Locale = CultureInfo.InvariantCulture
        End Sub

#Region "Overridables"

        Protected MustOverride ReadOnly Property RMSqlStrings As ResourceManager
        Protected MustOverride ReadOnly Property RMTableSchemas As ResourceManager

        Protected MustOverride Function LoadFromTable(dt As DataTable, sql As String, conn As Object, tx As Object, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataTable
        Protected MustOverride Function LoadFromTable(ds As DataSet, tableName As String, sql As String, conn As Object, tx As Object, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataSet
        Protected MustOverride Function StoreTable(dataTable As DataTable, sql As String, conflictOption As ConflictOption, conn As Object, tx As Object, sourceIdx As Integer) As Boolean
        Protected MustOverride Function ExecuteNonQuery(sqlStr As String, conn As Object, tx As Object, commandTimeout As Integer) As Integer
        Protected MustOverride Function ExecuteScalar(sqlStr As String, conn As Object, tx As Object, commandTimeout As Integer) As Object

        ''' <summary>
        ''' Called with the added and changed rows of a table before they are stored.
        ''' </summary>
        Protected Overridable Sub PrepareRowItems(table As DataTable, dataRows As DataRow())
        End Sub

        ''' <summary>
        ''' Builds the statement of a table from the schema. A select reads every column under its
        ''' property name; its leading arguments filter the schema's ArgColumns (where the table has
        ''' them) and the following ones the table's Args. A delete takes the table's Args from the
        ''' first argument on. Every value becomes a parameter ("?").
        ''' </summary>
        Protected Overridable Function GetSqlStatment(tableName As String, type As SqlStringTypes, args As Object()) As String
            Dim tbl As Table = GetSchemaTable(tableName)
            Dim stmt As New SqlStatement()
            Dim conditions As New List(Of KeyValuePair(Of String, Object))
            If args Is Nothing Then args = New Object() {}
            Dim argIndex As Integer = 0

            If type = SqlStringTypes.Select Then
                For Each name As String In DbdfVersion.ArgColumns
                    If argIndex < args.Length AndAlso tbl.Columns.ByName(name) IsNot Nothing Then SetCondition(conditions, name, args(argIndex))
                    argIndex += 1
                Next
                stmt.Text = "SELECT " & String.Join(", ", tbl.Columns.Select(Function(c) c.Name.AddBrackets() & If(c.Name = c.PropertyName, "", " AS " & c.PropertyName.AddBrackets()))) & " FROM " & tbl.Name.AddBrackets()
            Else
                stmt.Text = "DELETE FROM " & tbl.Name.AddBrackets()
            End If
            For Each name As String In tbl.Args
                If argIndex < args.Length Then SetCondition(conditions, name, args(argIndex))
                argIndex += 1
            Next
            For Each cond In conditions
                stmt.AddCondition(cond.Key, cond.Value)
            Next

            _lastStatement = stmt
            Return stmt.Text
        End Function

        ''' <summary>
        ''' Statement stored in RMSqlStrings under table name plus suffix; its placeholders {n}
        ''' become parameters with the values args(n).
        ''' </summary>
        Protected Overridable Function GetSqlStatment(tableName As String, customSuffix As String, args As Object()) As String
            Dim text As String = RMSqlStrings.GetString(tableName & customSuffix, CultureInfo.InvariantCulture)
            If text Is Nothing Then Throw New InvalidOperationException(String.Format("Die SQL-Anweisung ""{0}{1}"" wurde nicht gefunden.", tableName, customSuffix))
            Dim stmt As New SqlStatement()
            stmt.Text = Regex.Replace(text, "\{(\d+)\}", Function(m)
                                                             stmt.Parameters.Add(args(Integer.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)))
                                                             Return "?"
                                                         End Function)
            _lastStatement = stmt
            Return stmt.Text
        End Function

        Protected Overloads Sub OnPropertyChanging(propertyName As String)
            RaiseEvent PropertyChanging(Me, New PropertyChangingEventArgs(propertyName))
        End Sub

        Protected Overridable Sub OnPropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

#End Region

#Region "Connection and transactions"

        Public ReadOnly Property Connection As IDbConnection
            Get
                Return _connection
            End Get
        End Property

        Public ReadOnly Property Transaction As IDbTransaction
            Get
                Return _transaction
            End Get
        End Property

        Public ReadOnly Property ProviderName As String
            Get
                Return _providerName
            End Get
        End Property

        Public ReadOnly Property ConnectionString As String
            Get
                Return _connectionString
            End Get
        End Property

        ''' <summary>
        ''' Opens a connection of the provider's type (System.Data.SqlClient, System.Data.Odbc or
        ''' System.Data.OleDb) and creates the schema's missing tables. The loaded data is dropped.
        ''' A blank connection string leaves the data set without connection.
        ''' </summary>
        Public Sub SetConnection(providerName As String, connectionString As String)
            DestroyDS()
            If _connection IsNot Nothing Then
                _connection.Dispose()
                _connection = Nothing
            End If
            _transaction = Nothing
            _transactionDepth = 0
            _providerName = If(providerName, "")
            _connectionString = If(connectionString, "")
            If String.IsNullOrWhiteSpace(_connectionString) Then Return

            If _providerName.IndexOf("Odbc", StringComparison.OrdinalIgnoreCase) >= 0 Then
                _connection = New OdbcConnection(_connectionString)
            ElseIf _providerName.IndexOf("OleDb", StringComparison.OrdinalIgnoreCase) >= 0 Then
                _connection = New OleDbConnection(_connectionString)
            ElseIf _providerName.IndexOf("SqlClient", StringComparison.OrdinalIgnoreCase) >= 0 Then
                _connection = New SqlConnection(_connectionString)
            Else
                Throw New ArgumentException(String.Format("Der Provider ""{0}"" wird nicht unterstützt.", providerName), NameOf(providerName))
            End If
            _connection.Open()
            CreateMissingTables()
        End Sub

        ''' <summary>
        ''' Transactions nest: only the outermost BeginTransaction opens one and only the matching
        ''' CommitTransaction commits it. A rollback ends it at any depth.
        ''' </summary>
        Public Sub BeginTransaction()
            RequireConnection()
            If _transactionDepth = 0 Then _transaction = _connection.BeginTransaction()
            _transactionDepth += 1
        End Sub

        Public Sub CommitTransaction()
            If _transactionDepth = 0 Then Return
            _transactionDepth -= 1
            If _transactionDepth = 0 Then
                _transaction.Commit()
                _transaction.Dispose()
                _transaction = Nothing
            End If
        End Sub

        Public Sub RollbackTransaction()
            _transactionDepth = 0
            If _transaction Is Nothing Then Return
            _transaction.Rollback()
            _transaction.Dispose()
            _transaction = Nothing
        End Sub

        ''' <summary>
        ''' Drops every loaded table, so that lists read their data again.
        ''' </summary>
        Public Sub DestroyDS()
            Tables.Clear()
            RaiseEvent DataSetDestroyed(Me, EventArgs.Empty)
        End Sub

        Private Sub RequireConnection()
            If _connection Is Nothing Then Throw New InvalidOperationException("Es ist keine Datenbankverbindung gesetzt.")
        End Sub

#End Region

#Region "Schema"

        Public ReadOnly Property DbdfVersion As SchemaVersion
            Get
                Return _dbdfVersion
            End Get
        End Property

        ''' <summary>
        ''' Path of the schema file; Nothing when the schema came from a resource.
        ''' </summary>
        Public ReadOnly Property DbdfFilePath As String
            Get
                Return _dbdfFilePath
            End Get
        End Property

        Public Sub LoadDbdfFromResx(content As Byte())
            _dbdfVersion = SchemaVersion.Read(content)
            _dbdfFilePath = Nothing
            CreateMissingTables()
        End Sub

        ''' <summary>
        ''' Creates each schema table the database does not have yet.
        ''' </summary>
        Private Sub CreateMissingTables()
            If _dbdfVersion Is Nothing OrElse _connection Is Nothing Then Return
            For Each tbl As Table In _dbdfVersion.ActiveTables
                Try
                    ExecuteScalar("SELECT COUNT(*) FROM " & tbl.Name.AddBrackets() & " WHERE 1 = 0", _connection, _transaction, 120)
                    Continue For
                Catch ex As DbException
                    ' the table is missing
                End Try
                Dim sql As New StringBuilder("CREATE TABLE " & tbl.Name.AddBrackets() & " (")
                sql.Append(String.Join(", ", tbl.Columns.Select(Function(c) c.Name.AddBrackets() & " " & c.DataType.GetSqlType())))
                Dim keys = tbl.Columns.Where(Function(c) c.PrimaryKey).Select(Function(c) c.Name.AddBrackets()).ToList()
                If keys.Count > 0 Then sql.Append(", PRIMARY KEY (" & String.Join(", ", keys) & ")")
                sql.Append(")")
                ExecuteNonQuery(sql.ToString(), _connection, _transaction, 120)
            Next
        End Sub

        Private Function GetSchemaTable(tableName As String) As Table
            If _dbdfVersion Is Nothing Then Throw New InvalidOperationException("Es wurde kein Datenbankschema geladen.")
            Dim tbl As Table = _dbdfVersion.FindTable(tableName)
            If tbl Is Nothing Then Throw New InvalidOperationException(String.Format("Die Tabelle ""{0}"" fehlt im Datenbankschema.", tableName))
            Return tbl
        End Function

        Private Shared Sub SetCondition(conditions As List(Of KeyValuePair(Of String, Object)), column As String, value As Object)
            conditions.RemoveAll(Function(c) String.Equals(c.Key, column, StringComparison.OrdinalIgnoreCase))
            conditions.Add(New KeyValuePair(Of String, Object)(column, value))
        End Sub

#End Region

#Region "Used by the lists"

        ''' <summary>
        ''' The shared table of an entity: columns named as the entities read them (numbers and
        ''' flags of new rows start at 0 and False), the database names in
        ''' ExtendedProperties("DbField"), the table's Args marked to be left alone by the
        ''' automatic fill.
        ''' </summary>
        Friend Function GetEntityTable(tableName As String, dataTableName As String) As DataTable
            If String.IsNullOrEmpty(dataTableName) Then dataTableName = tableName
            If Tables.Contains(dataTableName) Then Return Tables(dataTableName)

            Dim tbl As Table = GetSchemaTable(tableName)
            Dim dt As New DataTable(dataTableName) With {.Locale = CultureInfo.InvariantCulture}
            dt.ExtendedProperties("DbTable") = tbl.Name
            Dim keys As New List(Of DataColumn)
            For Each col As Column In tbl.Columns
                Dim dc As DataColumn = dt.Columns.Add(col.PropertyName, col.DataType.GetNetType())
                dc.ExtendedProperties("DbField") = col.Name
                If dc.DataType.IsValueType AndAlso dc.DataType IsNot GetType(DateTime) Then dc.DefaultValue = Activator.CreateInstance(dc.DataType)
                If tbl.Args.Contains(col.Name, StringComparer.OrdinalIgnoreCase) Then dc.ExtendedProperties("IgnoreAutoFill") = True
                If col.PrimaryKey Then keys.Add(dc)
            Next
            dt.PrimaryKey = keys.ToArray()
            Tables.Add(dt)
            Return dt
        End Function

        ''' <summary>
        ''' The statement GetSqlStatment built (through any override) with its parameters.
        ''' </summary>
        Friend Function BuildStatement(tableName As String, type As SqlStringTypes, args As Object()) As SqlStatement
            _lastStatement = Nothing
            Dim text As String = GetSqlStatment(tableName, type, args)
            Dim stmt As SqlStatement = _lastStatement
            _lastStatement = Nothing
            If stmt Is Nothing OrElse stmt.Text <> text Then stmt = New SqlStatement() With {.Text = text}
            Return stmt
        End Function

        Friend Sub Fill(table As DataTable, stmt As SqlStatement, conn As Object)
            RequireConnection()
            PendingParameters = stmt.Parameters.ToArray()
            Try
                LoadFromTable(table, stmt.Text, conn, If(conn Is _connection, _transaction, Nothing), MissingSchemaAction.Ignore, True)
            Finally
                PendingParameters = Nothing
            End Try
        End Sub

        Friend Function Execute(stmt As SqlStatement) As Integer
            RequireConnection()
            PendingParameters = stmt.Parameters.ToArray()
            Try
                Return ExecuteNonQuery(stmt.Text, _connection, _transaction, 120)
            Finally
                PendingParameters = Nothing
            End Try
        End Function

        Friend Function Scalar(stmt As SqlStatement) As Object
            RequireConnection()
            PendingParameters = stmt.Parameters.ToArray()
            Try
                Return ExecuteScalar(stmt.Text, _connection, _transaction, 120)
            Finally
                PendingParameters = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Saves entities: validates the added and changed ones (a row is valid when it has no
        ''' errors; an invalid one stays unsaved and the result is False), then in one transaction deletes the reference data of the deleted ones, stores
        ''' the rows (PrepareRowItems first) and saves the reference data of the others. The rows
        ''' take their new state only when all of it succeeded.
        ''' </summary>
        Friend Function SaveEntities(items As IList(Of DataRowObject), conflictOption As ConflictOption) As Boolean
            Dim isDeleted As Func(Of DataRowObject, Boolean) = Function(i) i.DataRow.RowState = DataRowState.Deleted
            Dim kept = items.Where(Function(i) Not isDeleted(i)).ToList()
            Dim deleted = items.Where(isDeleted).ToList()
            For Each item In kept
                item.ClearErrors()
                item.RunValidating()
            Next
            ' An entity with errors stays unsaved, with its errors, and the others are written.
            Dim invalid = kept.Where(Function(i) i.HasErrors).ToList()
            kept = kept.Where(Function(i) Not i.HasErrors).ToList()
            If kept.Count + deleted.Count = 0 Then Return False

            Dim rows = kept.Concat(deleted).Select(Function(i) i.DataRow).Distinct().ToList()
            BeginTransaction()
            Try
                For Each item In deleted
                    If Not item.RunDeleteReferenceData() Then
                        RollbackTransaction()
                        Return False
                    End If
                Next
                For Each grp In rows.GroupBy(Function(r) r.Table)
                    Dim changed = grp.Where(Function(r) r.RowState = DataRowState.Added OrElse r.RowState = DataRowState.Modified).ToArray()
                    PrepareRowItems(grp.Key, changed)
                    Dim copy As DataTable = grp.Key.Clone()
                    For Each r In grp
                        copy.ImportRow(r)
                    Next
                    If Not StoreTable(copy, "SELECT * FROM " & CStr(grp.Key.ExtendedProperties("DbTable")).AddBrackets(), conflictOption, _connection, _transaction, 0) Then
                        RollbackTransaction()
                        Return False
                    End If
                Next
                For Each item In kept
                    If Not item.RunSaveReferenceData() Then
                        RollbackTransaction()
                        Return False
                    End If
                Next
                CommitTransaction()
            Catch
                RollbackTransaction()
                Throw
            End Try

            For Each r In rows
                If r.RowState <> DataRowState.Detached Then r.AcceptChanges()
            Next
            Return invalid.Count = 0
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Text of a statement, its parameter values in order and the column conditions
    ''' (database column, value) it holds.
    ''' </summary>
    Friend NotInheritable Class SqlStatement

        Public Property Text As String
        Public ReadOnly Property Parameters As New List(Of Object)
        Public ReadOnly Property Conditions As New List(Of KeyValuePair(Of String, Object))

        Public Sub AddCondition(column As String, value As Object)
            Text &= If(Conditions.Count = 0, " WHERE ", " AND ") & column.AddBrackets() & " = ?"
            Conditions.Add(New KeyValuePair(Of String, Object)(column, value))
            Parameters.Add(value)
        End Sub
    End Class

End Namespace
