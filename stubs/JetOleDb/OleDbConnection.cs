// Stands in for System.Data.OleDb.OleDbConnection (the Jet/ACE OLE DB engine, which Mono lacks).
// An Access database (.mdb/.accdb) is a SQLite file, opened through Mono.Data.Sqlite; like Jet it
// must exist. A workbook (Extended Properties "Excel ...") is read through NPOI into an in-memory
// SQLite database, a table per sheet named as Jet names it (Sheet1$). The database password is
// read but not used: the SQLite files carry none.
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbConnection : DbConnection
    {
        private string _connectionString = "";
        private string _dataSource = "";
        private SqliteConnection _inner;
        private readonly Dictionary<string, List<string[]>> _columnTypes =
            new Dictionary<string, List<string[]>>(StringComparer.OrdinalIgnoreCase);

        static OleDbConnection() { JetFunctions.Register(); }

        public OleDbConnection() { }

        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        internal SqliteConnection Inner { get { return _inner; } }

        // The pending local transaction, which every command on this connection must join.
        internal OleDbTransaction Transaction { get; set; }

        public override string ConnectionString
        {
            get { return _connectionString; }
            set
            {
                if (_inner != null) throw new InvalidOperationException("Not allowed to change the 'ConnectionString' property. The connection's current state is open.");
                _connectionString = value ?? "";
            }
        }

        public override string Database { get { return ""; } }

        /// <summary>
        /// Set only by Open here, so it is "" before the first Open, where OleDbConnection reads it
        /// from the connection string.
        /// </summary>
        public override string DataSource { get { return _dataSource; } }

        /// <summary>
        /// A fixed value here, given even when closed, where OleDbConnection asks the provider and
        /// throws on a closed connection.
        /// </summary>
        public override string ServerVersion { get { return "04.00.0000"; } }

        public override ConnectionState State { get { return _inner == null ? ConnectionState.Closed : ConnectionState.Open; } }

        public override void Open()
        {
            if (_inner != null) throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            var cs = new DbConnectionStringBuilder { ConnectionString = _connectionString };
            string provider = Value(cs, "Provider");
            if (provider == "") throw new InvalidOperationException("An OLE DB Provider was not specified in the ConnectionString.  An example would be, 'Provider=SQLOLEDB;'.");
            if (!provider.StartsWith("Microsoft.Jet.OLEDB.", StringComparison.OrdinalIgnoreCase) && !provider.StartsWith("Microsoft.ACE.OLEDB.", StringComparison.OrdinalIgnoreCase))
                throw new InvalidOperationException("The '" + provider + "' provider is not registered on the local machine.");
            _dataSource = Value(cs, "Data Source");
            string path = Path.DirectorySeparatorChar == '\\' ? _dataSource : _dataSource.Replace('\\', Path.DirectorySeparatorChar);
            if (!File.Exists(path)) throw new JetException("Could not find file '" + _dataSource + "'.");

            // Extended Properties, e.g. "Excel 8.0;HDR=Yes;IMEX=1".
            string[] extended = Value(cs, "Extended Properties").Split(';').Select(p => p.Trim()).ToArray();
            bool excel = extended.Any(p => p.StartsWith("Excel", StringComparison.OrdinalIgnoreCase));
            bool header = !extended.Any(p => p.Replace(" ", "").Equals("HDR=No", StringComparison.OrdinalIgnoreCase));

            var inner = new SqliteConnection(excel ? "Data Source=:memory:" : new SqliteConnectionStringBuilder { DataSource = path }.ConnectionString);
            inner.Open();
            try
            {
                if (excel) JetExcel.Load(inner, path, header);
            }
            catch
            {
                inner.Dispose();
                throw;
            }
            _inner = inner;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (_inner == null) return;
            _inner.Dispose();
            _inner = null;
            Transaction = null;
            _columnTypes.Clear();
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        public override void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException("The Jet engine holds one database per connection.");
        }

        public new OleDbCommand CreateCommand() { return new OleDbCommand { Connection = this }; }

        protected override DbCommand CreateDbCommand() { return CreateCommand(); }

        public new OleDbTransaction BeginTransaction() { return (OleDbTransaction)BeginDbTransaction(IsolationLevel.Unspecified); }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            // The isolation level asked for is ignored here, unlike OleDbConnection, which hands
            // it to the provider.
            if (_inner == null) throw new InvalidOperationException("BeginTransaction requires an open and available Connection. The connection's current state is closed.");
            if (Transaction != null) throw new InvalidOperationException("OleDbConnection does not support parallel transactions.");
            // Jet's transactions are read committed: SQLite's deferred BEGIN.
            Transaction = new OleDbTransaction(this, _inner.BeginTransaction(IsolationLevel.ReadCommitted));
            return Transaction;
        }

        public override DataTable GetSchema(string collectionName) { return GetSchema(collectionName, null); }

        // "Tables" (restrictions: catalog, schema, table, type) and "Columns" (catalog, schema,
        // table, column), with the OLE DB column names.
        public override DataTable GetSchema(string collectionName, string[] restrictionValues)
        {
            // Only these two collections exist here, each with far fewer columns than
            // OleDbConnection returns (no DATA_TYPE, IS_NULLABLE and the like). Other collections,
            // MetaDataCollections among them, throw.
            if (_inner == null) throw new InvalidOperationException("Invalid operation. The connection is closed.");
            string[] r = restrictionValues ?? new string[0];
            string table = r.Length > 2 ? r[2] : null;
            string last = r.Length > 3 ? r[3] : null;
            var tables = new List<string[]>();
            using (var cmd = new SqliteCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!'", _inner))
            using (var reader = cmd.ExecuteReader())
                while (reader.Read())
                    tables.Add(new[] { reader.GetString(0), reader.GetString(1) == "view" ? "VIEW" : "TABLE" });
            tables = tables.Where(t => table == null || string.Equals(t[0], table, StringComparison.OrdinalIgnoreCase))
                           .OrderBy(t => t[1], StringComparer.Ordinal).ThenBy(t => t[0], StringComparer.OrdinalIgnoreCase).ToList();

            if (string.Equals(collectionName, "Tables", StringComparison.OrdinalIgnoreCase))
            {
                var result = SchemaTable("Tables", "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE");
                foreach (string[] t in tables.Where(t => last == null || string.Equals(t[1], last, StringComparison.OrdinalIgnoreCase)))
                    result.Rows.Add(DBNull.Value, DBNull.Value, t[0], t[1]);
                return result;
            }
            if (string.Equals(collectionName, "Columns", StringComparison.OrdinalIgnoreCase))
            {
                var result = SchemaTable("Columns", "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME");
                result.Columns.Add("ORDINAL_POSITION", typeof(long));
                foreach (string[] t in tables)
                {
                    long position = 0;
                    foreach (string[] column in ColumnTypes(t[0]))
                    {
                        position++;
                        if (last == null || string.Equals(column[0], last, StringComparison.OrdinalIgnoreCase))
                            result.Rows.Add(DBNull.Value, DBNull.Value, t[0], column[0], position);
                    }
                }
                return result;
            }
            throw new ArgumentException("The requested collection (" + collectionName + ") is not defined.");
        }

        // The declared type of a table's column ("" if none or unknown).
        internal string ColumnType(string table, string column)
        {
            string[] found = ColumnTypes(table).FirstOrDefault(c => string.Equals(c[0], column, StringComparison.OrdinalIgnoreCase));
            return found == null ? "" : found[1];
        }

        // A table's columns in order: name and declared type.
        private List<string[]> ColumnTypes(string table)
        {
            List<string[]> columns;
            if (_columnTypes.TryGetValue(table, out columns)) return columns;
            columns = new List<string[]>();
            using (var cmd = new SqliteCommand("PRAGMA table_info(\"" + table.Replace("\"", "\"\"") + "\")", _inner))
            {
                cmd.Transaction = Transaction == null ? null : Transaction.Inner;
                using (var reader = cmd.ExecuteReader())
                    while (reader.Read())
                        columns.Add(new[] { reader.GetString(1), reader.IsDBNull(2) ? "" : reader.GetString(2) });
            }
            _columnTypes[table] = columns;
            return columns;
        }

        private static DataTable SchemaTable(string name, params string[] columns)
        {
            var table = new DataTable(name);
            foreach (string column in columns) table.Columns.Add(column, typeof(string));
            return table;
        }

        private static string Value(DbConnectionStringBuilder cs, string key)
        {
            object value;
            return cs.TryGetValue(key, out value) ? Convert.ToString(value).Trim() : "";
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }

    // The engine's errors (OleDbException in System.Data.OleDb).
    internal sealed class JetException : DbException
    {
        /// <summary>
        /// Code that catches OleDbException does not catch these, and they carry no provider Errors
        /// collection or native error codes.
        /// </summary>
        internal JetException(string message) : base(message) { }
    }
}
