' Stand-in for the maker's Ixtelix.DataAdapter: runs statements and stores tables on an ADO.NET connection (SqlClient, ODBC, OLE DB).
Imports System.Data.Common
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Ixtelix.Data

Namespace Ixtelix.DataAdapter

    Public NotInheritable Class OdbcAdapter
        Private Sub New()
        End Sub

        Public Shared Function LoadFromTable(dt As DataTable, sql As String, conn As OdbcConnection, tx As OdbcTransaction, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataTable
            Return AdapterCore.LoadFromTable(dt, sql, conn, tx, missingSchemaAction, acceptChanges)
        End Function

        Public Shared Function LoadFromTable(ds As DataSet, tableName As String, sql As String, conn As OdbcConnection, tx As OdbcTransaction, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataSet
            Return AdapterCore.LoadFromTable(ds, tableName, sql, conn, tx, missingSchemaAction, acceptChanges)
        End Function

        Public Shared Function StoreTable(dataTable As DataTable, sql As String, conflictOption As ConflictOption, conn As OdbcConnection, tx As OdbcTransaction, sourceIdx As Integer) As Boolean
            Return AdapterCore.StoreTable(dataTable, conflictOption, conn, tx)
        End Function

        Public Shared Function ExecuteNonQuery(sqlStr As String, conn As OdbcConnection, tx As OdbcTransaction, commandTimeout As Integer) As Integer
            Return AdapterCore.ExecuteNonQuery(sqlStr, conn, tx, commandTimeout)
        End Function

        Public Shared Function ExecuteScalar(sqlStr As String, conn As OdbcConnection, tx As OdbcTransaction, commandTimeout As Integer) As Object
            Return AdapterCore.ExecuteScalar(sqlStr, conn, tx, commandTimeout)
        End Function
    End Class

    Public NotInheritable Class OleDbAdapter
        Private Sub New()
        End Sub

        Public Shared Function LoadFromTable(dt As DataTable, sql As String, conn As OleDbConnection, tx As OleDbTransaction, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataTable
            Return AdapterCore.LoadFromTable(dt, sql, conn, tx, missingSchemaAction, acceptChanges)
        End Function

        Public Shared Function LoadFromTable(ds As DataSet, tableName As String, sql As String, conn As OleDbConnection, tx As OleDbTransaction, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataSet
            Return AdapterCore.LoadFromTable(ds, tableName, sql, conn, tx, missingSchemaAction, acceptChanges)
        End Function

        Public Shared Function StoreTable(dataTable As DataTable, sql As String, conflictOption As ConflictOption, conn As OleDbConnection, tx As OleDbTransaction, sourceIdx As Integer) As Boolean
            Return AdapterCore.StoreTable(dataTable, conflictOption, conn, tx)
        End Function

        Public Shared Function ExecuteNonQuery(sqlStr As String, conn As OleDbConnection, tx As OleDbTransaction, commandTimeout As Integer) As Integer
            Return AdapterCore.ExecuteNonQuery(sqlStr, conn, tx, commandTimeout)
        End Function

        Public Shared Function ExecuteScalar(sqlStr As String, conn As OleDbConnection, tx As OleDbTransaction, commandTimeout As Integer) As Object
            Return AdapterCore.ExecuteScalar(sqlStr, conn, tx, commandTimeout)
        End Function
    End Class

    Public NotInheritable Class SqlAdapter
        Private Sub New()
        End Sub

        Public Shared Function LoadFromTable(dt As DataTable, sql As String, conn As SqlConnection, tx As SqlTransaction, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataTable
            Return AdapterCore.LoadFromTable(dt, sql, conn, tx, missingSchemaAction, acceptChanges)
        End Function

        Public Shared Function LoadFromTable(ds As DataSet, tableName As String, sql As String, conn As SqlConnection, tx As SqlTransaction, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataSet
            Return AdapterCore.LoadFromTable(ds, tableName, sql, conn, tx, missingSchemaAction, acceptChanges)
        End Function

        Public Shared Function StoreTable(dataTable As DataTable, sql As String, conflictOption As ConflictOption, conn As SqlConnection, tx As SqlTransaction, sourceIdx As Integer) As Boolean
            Return AdapterCore.StoreTable(dataTable, conflictOption, conn, tx)
        End Function

        Public Shared Function ExecuteNonQuery(sqlStr As String, conn As SqlConnection, tx As SqlTransaction, commandTimeout As Integer) As Integer
            Return AdapterCore.ExecuteNonQuery(sqlStr, conn, tx, commandTimeout)
        End Function

        Public Shared Function ExecuteScalar(sqlStr As String, conn As SqlConnection, tx As SqlTransaction, commandTimeout As Integer) As Object
            Return AdapterCore.ExecuteScalar(sqlStr, conn, tx, commandTimeout)
        End Function
    End Class

    ''' <summary>
    ''' The work of the three adapters on any ADO.NET connection. Parameters are positional ("?");
    ''' for SqlClient they are renamed @p0, @p1, ...
    ''' </summary>
    Friend Module AdapterCore

        Public Function LoadFromTable(dt As DataTable, sql As String, conn As IDbConnection, tx As IDbTransaction, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataTable
            Using cmd As IDbCommand = CreateCommand(sql, conn, tx, 0, BaseDataSet.PendingParameters)
                Using reader As IDataReader = cmd.ExecuteReader()
                    Dim map(reader.FieldCount - 1) As DataColumn
                    For i As Integer = 0 To reader.FieldCount - 1
                        map(i) = dt.Columns(reader.GetName(i))
                        If map(i) Is Nothing Then
                            Select Case missingSchemaAction
                                Case MissingSchemaAction.Add, MissingSchemaAction.AddWithKey
                                    map(i) = dt.Columns.Add(reader.GetName(i), reader.GetFieldType(i))
                                Case MissingSchemaAction.Error
                                    Throw New InvalidOperationException(String.Format("Die Spalte ""{0}"" fehlt in der Tabelle ""{1}"".", reader.GetName(i), dt.TableName))
                            End Select
                        End If
                    Next
                    Dim keys As DataColumn() = dt.PrimaryKey
                    Dim keyIndexes As Integer() = keys.Select(Function(k) Array.IndexOf(map, k)).ToArray()

                    While reader.Read()
                        Dim values(map.Length - 1) As Object
                        For i As Integer = 0 To map.Length - 1
                            If map(i) IsNot Nothing Then values(i) = ToColumnValue(reader.GetValue(i), map(i).DataType)
                        Next
                        Dim row As DataRow = Nothing
                        If keys.Length > 0 AndAlso keyIndexes.All(Function(k) k >= 0) Then row = dt.Rows.Find(keyIndexes.Select(Function(k) values(k)).ToArray())
                        If row IsNot Nothing AndAlso row.RowState = DataRowState.Deleted Then row.RejectChanges()
                        Dim isNew As Boolean = row Is Nothing
                        If isNew Then row = dt.NewRow()
                        For i As Integer = 0 To map.Length - 1
                            If map(i) IsNot Nothing AndAlso Not Object.Equals(row(map(i)), values(i)) Then row(map(i)) = values(i)
                        Next
                        If isNew Then dt.Rows.Add(row)
                        If acceptChanges Then row.AcceptChanges()
                    End While
                End Using
            End Using
            Return dt
        End Function

        Public Function LoadFromTable(ds As DataSet, tableName As String, sql As String, conn As IDbConnection, tx As IDbTransaction, missingSchemaAction As MissingSchemaAction, acceptChanges As Boolean) As DataSet
            If Not ds.Tables.Contains(tableName) Then ds.Tables.Add(tableName)
            LoadFromTable(ds.Tables(tableName), sql, conn, tx, missingSchemaAction, acceptChanges)
            Return ds
        End Function

        ''' <summary>
        ''' Writes the added, changed and deleted rows to the table named in
        ''' ExtendedProperties("DbTable"), each column to its ExtendedProperties("DbField"). Changed
        ''' and deleted rows are found by their primary key; CompareAllSearchableValues also
        ''' compares every original value. A row found nowhere throws DBConcurrencyException.
        ''' </summary>
        Public Function StoreTable(dataTable As DataTable, conflictOption As ConflictOption, conn As IDbConnection, tx As IDbTransaction) As Boolean
            Dim dbTable As String = CStr(dataTable.ExtendedProperties("DbTable"))
            If String.IsNullOrEmpty(dbTable) Then Throw New InvalidOperationException(String.Format("Zur Tabelle ""{0}"" ist keine Datenbanktabelle bekannt.", dataTable.TableName))
            Dim cols = dataTable.Columns.Cast(Of DataColumn)().Where(Function(c) c.ExtendedProperties("DbField") IsNot Nothing).ToList()
            Dim keys = If(dataTable.PrimaryKey.Length > 0, dataTable.PrimaryKey.ToList(), cols)
            Dim field As Func(Of DataColumn, String) = Function(c) CStr(c.ExtendedProperties("DbField")).AddBrackets()

            For Each row As DataRow In dataTable.Rows.Cast(Of DataRow)().ToList()
                Dim sql As String
                Dim values As New List(Of Object)
                Select Case row.RowState
                    Case DataRowState.Added
                        sql = "INSERT INTO " & dbTable.AddBrackets() & " (" & String.Join(", ", cols.Select(field)) & ") VALUES (" & String.Join(", ", cols.Select(Function(c) "?")) & ")"
                        values.AddRange(cols.Select(Function(c) row(c)))
                    Case DataRowState.Modified
                        sql = "UPDATE " & dbTable.AddBrackets() & " SET " & String.Join(", ", cols.Select(Function(c) field(c) & " = ?"))
                        values.AddRange(cols.Select(Function(c) row(c)))
                        sql &= WhereOriginal(row, If(conflictOption = ConflictOption.CompareAllSearchableValues, cols, keys), field, values)
                    Case DataRowState.Deleted
                        sql = "DELETE FROM " & dbTable.AddBrackets()
                        sql &= WhereOriginal(row, If(conflictOption = ConflictOption.CompareAllSearchableValues, cols, keys), field, values)
                    Case Else
                        Continue For
                End Select
                Dim state As DataRowState = row.RowState
                Using cmd As IDbCommand = CreateCommand(sql, conn, tx, 0, values.ToArray())
                    If cmd.ExecuteNonQuery() = 0 AndAlso state <> DataRowState.Added Then
                        Throw New DBConcurrencyException(String.Format("Der Datensatz in ""{0}"" wurde nicht gefunden.", dbTable), Nothing, New DataRow() {row})
                    End If
                End Using
            Next
            dataTable.AcceptChanges()
            Return True
        End Function

        Private Function WhereOriginal(row As DataRow, cols As List(Of DataColumn), field As Func(Of DataColumn, String), values As List(Of Object)) As String
            Dim parts As New List(Of String)
            For Each c In cols
                Dim original As Object = row(c, DataRowVersion.Original)
                If original Is Nothing OrElse TypeOf original Is DBNull Then
                    parts.Add(field(c) & " IS NULL")
                Else
                    parts.Add(field(c) & " = ?")
                    values.Add(original)
                End If
            Next
            Return " WHERE " & String.Join(" AND ", parts)
        End Function

        Public Function ExecuteNonQuery(sqlStr As String, conn As IDbConnection, tx As IDbTransaction, commandTimeout As Integer) As Integer
            Using cmd As IDbCommand = CreateCommand(sqlStr, conn, tx, commandTimeout, BaseDataSet.PendingParameters)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar(sqlStr As String, conn As IDbConnection, tx As IDbTransaction, commandTimeout As Integer) As Object
            Using cmd As IDbCommand = CreateCommand(sqlStr, conn, tx, commandTimeout, BaseDataSet.PendingParameters)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>
        ''' A command on the connection and transaction with the values as parameters. A delete
        ''' written "DELETE [table] WHERE ..." gets the FROM that SQLite needs.
        ''' </summary>
        Private Function CreateCommand(sql As String, conn As IDbConnection, tx As IDbTransaction, commandTimeout As Integer, values As Object()) As IDbCommand
            BaseDataSet.PendingParameters = Nothing
            If conn Is Nothing Then Throw New InvalidOperationException("Es ist keine Datenbankverbindung gesetzt.")
            If conn.State <> ConnectionState.Open Then conn.Open()
            sql = Regex.Replace(sql, "^\s*DELETE\s+(?!FROM\b)", "DELETE FROM ", RegexOptions.IgnoreCase)
            Dim cmd As IDbCommand = conn.CreateCommand()
            cmd.Transaction = tx
            If commandTimeout > 0 Then cmd.CommandTimeout = commandTimeout
            If values IsNot Nothing Then
                Dim index As Integer = 0
                For Each value As Object In values
                    Dim p As IDbDataParameter = cmd.CreateParameter()
                    p.Value = ToDbValue(value)
                    If TypeOf conn Is SqlConnection Then p.ParameterName = "@p" & index
                    cmd.Parameters.Add(p)
                    index += 1
                Next
                If TypeOf conn Is SqlConnection Then
                    index = 0
                    sql = Regex.Replace(sql, "\?", Function(m)
                                                       index += 1
                                                       Return "@p" & (index - 1)
                                                   End Function)
                End If
            End If
            cmd.CommandText = sql
            Return cmd
        End Function

        ''' <summary>
        ''' Parameter value: no value becomes DBNull, enums their number, Decimal and Single a
        ''' Double (the SQLite ODBC driver does not bind Decimal).
        ''' </summary>
        Private Function ToDbValue(value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            If value.GetType().IsEnum Then Return Convert.ChangeType(value, [Enum].GetUnderlyingType(value.GetType()))
            If TypeOf value Is Decimal OrElse TypeOf value Is Single Then Return Convert.ToDouble(value)
            If TypeOf value Is Char Then Return value.ToString()
            Return value
        End Function

        Private Function ToColumnValue(value As Object, type As Type) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            Return ValueConverter.ChangeType(value, type)
        End Function

    End Module

End Namespace
