/*
 * Defines the process-wide data set through which all tables reach the database, created lazily as
 * a single instance. It holds the current user and the branch, client and business-year numbers
 * that scope the data. PrepareRowItems writes those numbers into rows, and GetSqlStatment puts
 * them in front of the SQL string arguments, except for typed delete strings. Changing any of the
 * numbers calls DestroyDS so that data is reloaded under the new scope. Load, store and execute
 * calls go to the SQL Server, ODBC or OLE DB adapter, chosen by the connection's runtime type.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Odbc;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Linq;
using System.Resources;
using System.Text;

using Ixtelix.Core;
using Ixtelix.Data;
using Ixtelix.DataAdapter;
using Entity.DBShema;

namespace Ixtelix.Obolus.Dal
{
    /// <summary>
    ///  Hiermit wird das globale Datenset definiert.
    ///  Hier werden auch die Werte der Verbindungsklassen gesetzt.
    /// </summary>
    [DisplayName("OboDataSet")]
    [Description("Lädt die Daten aus der Danbank und ermöglicht den Zugriff auf die Entitätsklassen.")]
    public sealed class OboDataSet : BaseDataSet
    {
        #region " Single-/Multithread-Safe Singleton Implementation "
        /// <summary>
        /// Created on the first read of GetInstance and kept from then on; no code here sets it
        /// back to null.
        /// </summary>
        private static OboDataSet _instance = null;
        /// <summary>
        /// Guards the null check and the creation, so concurrent first calls still create a single
        /// instance.
        /// </summary>
        private static object _lock = new object();

        /// <summary>
        /// Private, so GetInstance is the only way to get an instance; the current user starts as
        /// the user name the environment reports.
        /// </summary>
        private OboDataSet()
        {
            _currentUser = System.Environment.UserName;
        }

        public static OboDataSet GetInstance
        {
            get
            {
                lock (_lock)
                {
                    if (_instance == null)
                    {
                        _instance = new OboDataSet();
                    }
                }
                // Returned outside the lock; once assigned, the reference is not replaced, so
                // every later caller gets the same instance.
                return _instance;
            }
        }
        #endregion

        protected override ResourceManager RMSqlStrings
        {
            get
            {
                // The base name comes from the runtime type's namespace, giving
                // Ixtelix.Obolus.Dal.SqlStrings, which is looked up in the same assembly; the
                // manager is created once, on first use.
                if (_resMngrSql == null) _resMngrSql = new ResourceManager(GetType().Namespace + ".SqlStrings", GetType().Assembly);

                return _resMngrSql;
            }
        }
        protected override ResourceManager RMTableSchemas
        {
            get
            {
                // Same lazy pattern as RMSqlStrings, with the base name
                // Ixtelix.Obolus.Dal.TableSchemas.
                if (_resMngrTbl == null) _resMngrTbl = new ResourceManager(GetType().Namespace + ".TableSchemas", GetType().Assembly);

                return _resMngrTbl;
            }
        }
        //===============================
        private ResourceManager _resMngrSql;
        private ResourceManager _resMngrTbl;

        private string _currentUser;
        public string CurrentUser
        {
            get
            {
                return _currentUser;
            }
            set
            {
                // object.Equals handles null on either side, so assigning the same name, or null
                // over null, raises no change events.
                if (!object.Equals(_currentUser, value))
                {
                    OnPropertyChanging("CurrentUser");
                    _currentUser = value;
                    OnPropertyChanged("CurrentUser");
                }
            }
        }

        private int _branchNumber;
        public int BranchNumber
        {
            get
            {
                return _branchNumber;
            }
            set
            {
                // Events fire only on a real change, and OnPropertyChanged discards loaded data
                // for this property, so assigning the same number again keeps the loaded data.
                if (value != _branchNumber)
                {
                    OnPropertyChanging("BranchNumber");
                    _branchNumber = value;
                    OnPropertyChanged("BranchNumber");
                }
            }
        }

        private int _clientNumber;
        public int ClientNumber
        {
            get
            {
                return _clientNumber;
            }
            set
            {
                if (value != _clientNumber)
                {
                    OnPropertyChanging("ClientNumber");
                    _clientNumber = value;
                    OnPropertyChanged("ClientNumber");
                }
            }
        }

        private int _businessYearNr;
        public int BusinessYearNr
        {
            get
            {
                return _businessYearNr;
            }
            set
            {
                if (value != _businessYearNr)
                {
                    OnPropertyChanging("BusinessYearNr");
                    _businessYearNr = value;
                    OnPropertyChanged("BusinessYearNr");
                }
            }
        }


        /// <summary>
        /// Stamps the current scope numbers onto the given rows before the base preparation runs.
        /// </summary>
        protected override void PrepareRowItems(DataTable table, DataRow[] dataRows)
        {
            // A null table, a null array or an empty array skips the stamping but still reaches
            // the base call.
            if ((table != null) && (dataRows != null) && (dataRows.Length > 0))
            {
                for (int i = 0; i < dataRows.Length; i++)
                {
                    // BeginEdit and EndEdit wrap the three assignments so they are applied to the
                    // row as one edit.
                    dataRows[i].BeginEdit();

                    // A column is filled only if the table has it, it is not unique and
                    // IgnoreAutoFill returns false; a table whose BranchNumber column is unique
                    // keeps whatever value the row already holds.
                    if ((table.Columns["BranchNumber"] != null) && (!table.Columns["BranchNumber"].Unique)
                    && (!table.Columns["BranchNumber"].IgnoreAutoFill()))
                    {
                        dataRows[i]["BranchNumber"] = BranchNumber;
                    }

                    if ((table.Columns["ClientNumber"] != null) && (!table.Columns["ClientNumber"].Unique)
                    && (!table.Columns["ClientNumber"].IgnoreAutoFill()))
                    {
                        dataRows[i]["ClientNumber"] = ClientNumber;
                    }

                    if ((table.Columns["BusinessYearNr"] != null) && (!table.Columns["BusinessYearNr"].Unique)
                    && (!table.Columns["BusinessYearNr"].IgnoreAutoFill()))
                    {
                        dataRows[i]["BusinessYearNr"] = BusinessYearNr;
                    }

                    dataRows[i].EndEdit();
                }
            }

            // Runs after the stamping, so the base logic sees rows that already carry the scope
            // values.
            base.PrepareRowItems(table, dataRows);
        }

        /// <summary>
        /// Methode um auf die im jeweiligen ResourceManager gespeicherten SQL-Strings zuzugreifen.
        /// PRO: Methode aufgerufen werden, die in ihrem Namen keine Übersetzung haben und somit nicht das Wort "statment" im Namen zu haben.
        /// CONTRA: Eventuell eine Warnung, dass die Method ueberschrieben aber nicht erweitert wurde.
        /// </summary>
        protected override string GetSqlStatment(string tableName, SqlStringTypes type, object[] args)
        {

            // Typed delete strings get the caller's arguments unchanged, without the scope
            // numbers.
            if (type == SqlStringTypes.Delete)
            {
                //Für den Delete-String müssen andere Argumente genommen werden da in der Datenbank unterschiedliche Schlüssel vorliegen.
                //Hiermit kann man in der DateiensatzUebergabe noch zusätzliche Argumente angeben und die eingebaute werden so überschrieben.
                return base.GetSqlStatment(tableName, type, args);

            }
            else
            {
                // The scope numbers take positions 0 to 2; with BranchNumber 5, ClientNumber 1,
                // BusinessYearNr 3 and args {"A"}, the array passed on is {5, 1, 3, "A"}.
                object[] myArgs = { BranchNumber, ClientNumber, BusinessYearNr };

                if (args != null)
                {
                    //Hinten Anhängen da eingebaute Argumente für Werte IN WHERE verwendet werden!
                    return base.GetSqlStatment(tableName, type, myArgs.Concat(args).ToArray());

                }
                else
                {
                    // With null args, exactly the three scope values are passed.
                    return base.GetSqlStatment(tableName, type, myArgs);

                }

            }

        }


        /// <summary>
        /// No type check is made here, so the scope numbers are put in front of the arguments for
        /// every custom suffix.
        /// </summary>
        protected override string GetSqlStatment(string tableName, string customSuffix, object[] args)
        {

            object[] myArgs = { BranchNumber, ClientNumber, BusinessYearNr };

            if (args != null)
            {
                return base.GetSqlStatment(tableName, customSuffix, myArgs.Concat(args).ToArray());
            }
            else
            {
                return base.GetSqlStatment(tableName, customSuffix, myArgs);
            }

        }


        /// <summary>
        /// Lädt Daten in eine bestehende DataTable und akzeptiert bei bedarf änderungen
        /// </summary>
        protected override DataTable LoadFromTable(DataTable dt, string sql, object conn, object tx, MissingSchemaAction missingSchemaAction, bool acceptChanges)
        {
            // Dispatch compares exact runtime types; tx must be null or the transaction type that
            // matches the connection, or the cast throws InvalidCastException, and a null conn
            // fails at GetType.
            if (typeof(SqlConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.SqlAdapter.LoadFromTable(dt, sql, (SqlConnection)conn, (SqlTransaction)tx, missingSchemaAction, acceptChanges);
            }
            else if (typeof(OdbcConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OdbcAdapter.LoadFromTable(dt, sql, (OdbcConnection)conn, (OdbcTransaction)tx, missingSchemaAction, acceptChanges);
            }
            else if (typeof(OleDbConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OleDbAdapter.LoadFromTable(dt, sql, (OleDbConnection)conn, (OleDbTransaction)tx, missingSchemaAction, acceptChanges);
            }
            else
            {
                throw new InvalidOperationException("Unbekannter Connection Typ");
            }
        }

        /// <summary>
        /// Same dispatch as the DataTable overload, filling the named table inside the given
        /// DataSet.
        /// </summary>
        protected override System.Data.DataSet LoadFromTable(System.Data.DataSet ds, string tableName, string sql, object conn, object tx, MissingSchemaAction missingSchemaAction, bool acceptChanges)
        {
            if (typeof(SqlConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.SqlAdapter.LoadFromTable(ds, tableName, sql, (SqlConnection)conn, (SqlTransaction)tx, missingSchemaAction, acceptChanges);
            }
            else if (typeof(OdbcConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OdbcAdapter.LoadFromTable(ds, tableName, sql, (OdbcConnection)conn, (OdbcTransaction)tx, missingSchemaAction, acceptChanges);
            }
            else if (typeof(OleDbConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OleDbAdapter.LoadFromTable(ds, tableName, sql, (OleDbConnection)conn, (OleDbTransaction)tx, missingSchemaAction, acceptChanges);
            }
            else
            {
                throw new InvalidOperationException("Unbekannter Connection Typ");
            }
        }

        /// <summary>
        /// Same dispatch; the result is whatever the chosen adapter reports for the store.
        /// </summary>
        protected override bool StoreTable(DataTable dataTable, string sql, ConflictOption conflictOption, object conn, object tx, int sourceIdx)
        {
            if (typeof(SqlConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.SqlAdapter.StoreTable(dataTable, sql, conflictOption, (SqlConnection)conn, (SqlTransaction)tx, sourceIdx);

            }
            else if (typeof(OdbcConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OdbcAdapter.StoreTable(dataTable, sql, conflictOption, (OdbcConnection)conn, (OdbcTransaction)tx, sourceIdx);

            }
            else if (typeof(OleDbConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OleDbAdapter.StoreTable(dataTable, sql, conflictOption, (OleDbConnection)conn, (OleDbTransaction)tx, sourceIdx);
            }
            else
            {
                throw new InvalidOperationException("Unbekannter Connection Typ");
            }
        }

        /// <summary>
        /// Same dispatch; returns the count reported by the chosen adapter.
        /// </summary>
        protected override int ExecuteNonQuery(string sqlStr, object conn, object tx, int commandTimeout)
        {
            if (typeof(SqlConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.SqlAdapter.ExecuteNonQuery(sqlStr, (SqlConnection)conn, (SqlTransaction)tx, commandTimeout);
            }
            else if (typeof(OdbcConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OdbcAdapter.ExecuteNonQuery(sqlStr, (OdbcConnection)conn, (OdbcTransaction)tx, commandTimeout);
            }
            else if (typeof(OleDbConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OleDbAdapter.ExecuteNonQuery(sqlStr, (OleDbConnection)conn, (OleDbTransaction)tx, commandTimeout);
            }
            else
            {
                throw new InvalidOperationException("Unbekannter Connection Typ");
            }
        }

        protected override object ExecuteScalar(string sqlStr, object conn, object tx, int commandTimeout)
        {
            if (typeof(SqlConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.SqlAdapter.ExecuteScalar(sqlStr, (SqlConnection)conn, (SqlTransaction)tx, commandTimeout);
            }
            else if (typeof(OdbcConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OdbcAdapter.ExecuteScalar(sqlStr, (OdbcConnection)conn, (OdbcTransaction)tx, commandTimeout);
            }
            else if (typeof(OleDbConnection) == conn.GetType())
            {
                return Ixtelix.DataAdapter.OleDbAdapter.ExecuteScalar(sqlStr, (OleDbConnection)conn, (OleDbTransaction)tx, commandTimeout);
            }
            else
            {
                throw new InvalidOperationException("Unbekannter Connection Typ");
            }
        }

        /// <summary>
        /// Public shortcut that uses the shared Connection and Transaction with a fixed command
        /// timeout of 120.
        /// </summary>
        public object ExecuteScalar(string sqlStr)
        {
            return ExecuteScalar(sqlStr, Connection, Transaction, 120);
        }
        /// <summary>
        /// Any change to a scope number calls DestroyDS before the base notification, so listeners
        /// reload data for the new scope; other property names pass straight through.
        /// </summary>
        protected override void OnPropertyChanged(string propertyName)
        {
            switch (propertyName)
            {
                case nameof(BranchNumber):
                case nameof(ClientNumber):
                case nameof(BusinessYearNr):
                    DestroyDS(); //Und Zurücksetzen, damit man die Daten neu laden kann
                    break;
            }

            base.OnPropertyChanged(propertyName);
        }

        public int ExecuteNonQuery(string sqlStr)
        {
            return ExecuteNonQuery(sqlStr, Connection, Transaction, 120);
        }

        /// <summary>
        /// For each active table in the schema file, deletes the rows whose first column matching
        /// the name fragment equals colValue; returns false for a blank fragment or a null value,
        /// and true once all statements have run.
        /// </summary>
        public bool DeleteRefData(string partialColName, object colValue)
        {
            // The schema check comes before the argument checks, so a missing schema throws even
            // when the fragment is blank.
            if (DbdfVersion == null)
            {
                throw new ArgumentNullException(nameof(DbdfVersion), string.Format("Die Datenbankschemadatei \"{0}\" konnte nicht gefunden werden oder wurde nicht angegeben.{1}Diese wird benötigt um die Abhängigkeiten-Prüfung durchführen zu können.", DbdfFilePath, "\r\n"));
            }

            if (string.IsNullOrWhiteSpace(partialColName)) return false;
            if (colValue == null) return false;

            List<string> sqlDelStatements = new List<string>();

            // At most one statement per table, because only the first matching column of each
            // table is used.
            foreach (Entity.DBShema.Table tblItm in DbdfVersion.ActiveTables)
            {
                Entity.DBShema.Column col = FindColumn(tblItm.Columns, partialColName);

                // Tables with no matching column are skipped; if no table matches, nothing is
                // executed and true is still returned.
                if (col == null) continue;

                StringBuilder sqlStr = new StringBuilder();

                sqlStr.Append("DELETE ");
                sqlStr.Append(tblItm.Name.AddBrackets());
                sqlStr.Append(" WHERE ");
                sqlStr.Append("(");
                sqlStr.Append(string.Format("[{0}]", col.Name));
                sqlStr.Append(" = ");
                // The value is written into the SQL text as a literal formatted for the column's
                // .NET type, giving for fragment "Kunde" and value 7 a condition like ([KundeNr] =
                // 7).
                sqlStr.Append(SqlSringHelper.SqlGetValueString(colValue, col.DataType.GetNetType()));
                sqlStr.Append(")");

                sqlDelStatements.Add(sqlStr.ToString());
            }

            try
            {
                foreach (string itm in sqlDelStatements)
                {
                    // Each statement runs in its own transaction and is committed before the next
                    // begins, so a failure rolls back only the current statement while earlier
                    // deletes stay committed.
                    BeginTransaction();

                    ExecuteNonQuery(itm);

                    CommitTransaction();
                }

            }
            catch (Exception)
            {
                // Rolls back the open transaction of the failing statement, then rethrows the
                // original exception.
                RollbackTransaction();
                throw;
            }

            return true;
        }

        /// <summary>
        /// Matches by substring, ignoring case under the current culture, and returns the first
        /// match in column order; the fragment "nr" matches both "KundeNr" and "NrExtern", and
        /// whichever comes first is returned.
        /// </summary>
        private Entity.DBShema.Column FindColumn(Entity.DBShema.Columns columns, string partialColName)
        {
            if (columns == null) return null;
            if (string.IsNullOrWhiteSpace(partialColName)) return null;

            return columns.Where(itm => (itm.Name.IndexOf(partialColName, StringComparison.CurrentCultureIgnoreCase) > -1)).FirstOrDefault();
        }

    }

}
