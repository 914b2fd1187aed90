using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;

using Ixtelix.Core;
using Ixtelix.Data;
using Ixtelix.Data.Encryption;

namespace Ixtelix.Obolus.Dal
{
    /// <summary>
    /// Base Class for all database related tables
    /// </summary>
    public class Table<T> : DataTableObject<T>
        where T : DataRowObject, new()
    {
        /// <summary>
        /// Each constructor only forwards to the base class with fixed defaults: data is loaded
        /// unless noLoadData is set, and failures are never silent.
        /// </summary>
        protected Table()
            : base(dbArgs: null, filterExpression: null, sort: null, noLoadData: false, failSilently: false)
        {
        }

        protected Table(bool noLoadData)
            : base(dbArgs: null, filterExpression: null, sort: null, noLoadData, failSilently: false)
        {
        }

        protected Table(object[] dbArgs, string filterExpression, string sort)
            : base(dbArgs, filterExpression, sort, noLoadData: false, failSilently: false)
        {
        }

        protected Table(string filterExpression, string sort)
            : base(dbArgs: null, filterExpression, sort, noLoadData: false, failSilently: false)
        {
        }

        protected Table(Func<IEnumerable<T>> getList, string sort, DataTableObject<T> sourceList)
            : base(getList, sort, sourceList)
        {
        }

        protected Table(IEnumerable<T> filteredList, string sort, DataTableObject<T> sourceList)
            : base(filteredList, sort, sourceList)
        {
        }

        /// <summary>
        /// Kept for existing callers and marked obsolete; the source-list overloads replace it.
        /// </summary>
        [Obsolete()]
        protected Table(IEnumerable<T> list)
            : base(list, sort: null)
        {
        }

        [Obsolete()]
        protected Table(IEnumerable<T> list, string sort)
            : base(list, sort)
        {
        }


        /// <summary>
        /// Liefert die während des Instantiierens der jeweiligen Tabelle(TableOfXXXX.vb) festgelegte Datenbankverbindung.
        /// Beim Zugriff auf Entitäten aus einer anderen Datenbankquelle als 'ObolusDbo' muss diese Eigenschaft überschrieben werden, um die Verbindung anpassen zu können.
        /// </summary>
        protected sealed override object Connection
            => DataSet.Connection;

        /// <summary>
        /// All tables share the single OboDataSet instance, so its branch, client and year filter
        /// applies to every table, and the connection comes from it too. Sealed so derived tables
        /// cannot switch to another data set.
        /// </summary>
        protected sealed override BaseDataSet DataSet
            => OboDataSet.GetInstance;
    }


    /// <summary>
    /// Basisklasse, die die Metoden der Basisklasse <see cref="Ixtelix.Data.DataTableObject{T, TManager}"/> ersetzt,
    /// um auf den Erweiterungs-Manger im Generischen Modells zugreifen zu können.
    /// </summary>
    public class Table<T, TManager> : DataTableObject<T, TManager>
        where T : DataRowObject<TManager>, new()
    {
        protected Table(TManager manager)
            : base(manager, dbArgs: null, filterExpression: null, sort: null, noLoadData: false, failSilently: false)
        {
        }

        protected Table(TManager manager, bool noLoadData)
            : base(manager, dbArgs: null, filterExpression: null, sort: null, noLoadData, failSilently: false)
        {
        }

        protected Table(TManager manager, object[] dbArgs = null, string filterExpression = null, string sort = null)
            : base(manager, dbArgs, filterExpression, sort, noLoadData: false, failSilently: false)
        {
        }

        /// <summary>
        /// This overload calls the manager-only base constructor and then Init explicitly, with the
        /// same defaults the other constructors pass to the base.
        /// </summary>
        protected Table(TManager manager, string filterExpression, string sort)
            : base(manager)
        {
            Init(manager, dbArgs: null, filterExpression, sort, noLoadData: false, failSilently: false);
        }

        protected Table(TManager manager, Func<IEnumerable<T>> getList, string sort, DataTableObject<T> sourceList)
            : base(manager, getList, sort, sourceList)
        {
        }

        protected Table(TManager manager, IEnumerable<T> filteredList, string sort, DataTableObject<T> sourceList)
            : base(manager, filteredList, sort, sourceList)
        {
        }

        [Obsolete()]
        protected Table(TManager manager, IEnumerable<T> list)
            : base(manager, list, null)
        {
        }

        [Obsolete()]
        protected Table(TManager manager, IEnumerable<T> list, string sort)
            : base(manager, list, sort)
        {
        }


        /// <summary>
        /// Liefert die während des Instantiierens der jeweiligen Tabelle(TableOfXXXX.vb) festgelegte Datenbankverbindung.
        /// Beim Zugriff auf Entitäten aus einer anderen Datenbankquelle als 'ObolusDbo' muss diese Eigenschaft überschrieben werden, um die Verbindung anpassen zu können.
        /// </summary>
        protected sealed override object Connection
           => DataSet.Connection;

        /// <summary>
        /// Shares the same data set instance as the non-manager tables.
        /// </summary>
        protected sealed override BaseDataSet DataSet
            => OboDataSet.GetInstance;
    }

    /// <summary>
    /// Encrypted tables use the same constructor defaults and the same shared data set and
    /// connection as plain tables.
    /// </summary>
    public class TableEncryption<T> : DataTableObjectEncryption<T>
        where T : DataRowObjectEncryption, new()
    {
        protected TableEncryption()
            : base(dbArgs: null, filterExpression: null, sort: null, noLoadData: false, failSilently: false)
        {
        }

        protected TableEncryption(bool noLoadData)
            : base(dbArgs: null, filterExpression: null, sort: null, noLoadData, failSilently: false)
        {
        }

        protected TableEncryption(object[] dbArgs, string filterExpression, string sort)
            : base(dbArgs, filterExpression, sort, noLoadData: false, failSilently: false)
        {
        }

        protected TableEncryption(string filterExpression, string sort)
            : base(dbArgs: null, filterExpression, sort, noLoadData: false, failSilently: false)
        {
        }

        protected TableEncryption(Func<IEnumerable<T>> getList, string sort, DataTableObject<T> sourceList)
            : base(getList, sort, sourceList)
        {
        }

        protected TableEncryption(IEnumerable<T> filteredList, string sort, DataTableObject<T> sourceList)
            : base(filteredList, sort, sourceList)
        {
        }

        [Obsolete()]
        protected TableEncryption(IEnumerable<T> list)
            : base(list, sort: null)
        {
        }

        [Obsolete()]
        protected TableEncryption(IEnumerable<T> list, string sort)
            : base(list, sort)
        {
        }


        /// <summary>
        /// Liefert die während des Instantiierens der jeweiligen Tabelle(TableOfXXXX.vb) festgelegte Datenbankverbindung.
        /// Beim Zugriff auf Entitäten aus einer anderen Datenbankquelle als 'ObolusDbo' muss diese Eigenschaft überschrieben werden, um die Verbindung anpassen zu können.
        /// </summary>
        protected sealed override object Connection
            => DataSet.Connection;

        /// <summary>
        /// Sealed so encrypted tables always read and write through the shared data set.
        /// </summary>
        protected sealed override BaseDataSet DataSet
            => OboDataSet.GetInstance;
    }

}
