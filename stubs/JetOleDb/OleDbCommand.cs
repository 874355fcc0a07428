// Stands in for System.Data.OleDb.OleDbCommand (Jet/ACE OLE DB): runs the command's Jet SQL on the
// connection's SQLite database after JetSql has translated it. Like Jet, parameters bind by
// position (one per "?" or "@name" in the text, in order); "@name"s that all match the
// collection's names bind by name.
using System.Collections.Generic;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbCommand : DbCommand
    {
        private OleDbConnection _connection;
        private OleDbTransaction _transaction;
        private string _commandText = "";
        private readonly OleDbParameterCollection _parameters = new OleDbParameterCollection();

        public OleDbCommand() { }

        public override string CommandText { get { return _commandText; } set { _commandText = value ?? ""; } }
        public override int CommandTimeout { get; set; } = 30;
        /// <summary>
        /// The type is stored but ignored: the text always runs as SQL, with no StoredProcedure or
        /// TableDirect handling as in OleDbCommand.
        /// </summary>
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }

        public new OleDbConnection Connection { get { return _connection; } set { _connection = value; } }
        protected override DbConnection DbConnection { get { return _connection; } set { _connection = (OleDbConnection)value; } }

        public new OleDbTransaction Transaction { get { return _transaction; } set { _transaction = value; } }
        protected override DbTransaction DbTransaction { get { return _transaction; } set { _transaction = (OleDbTransaction)value; } }

        public new OleDbParameterCollection Parameters { get { return _parameters; } }
        protected override DbParameterCollection DbParameterCollection { get { return _parameters; } }

        protected override DbParameter CreateDbParameter() { return new OleDbParameter(); }

        /// <summary>
        /// Does nothing here.
        /// </summary>
        public override void Cancel() { }

        /// <summary>
        /// Does nothing here, even on a closed connection, where OleDbCommand.Prepare throws.
        /// </summary>
        public override void Prepare() { }

        public override int ExecuteNonQuery()
        {
            using (SqliteCommand command = Build("ExecuteNonQuery"))
                return command.ExecuteNonQuery();
        }

        public override object ExecuteScalar()
        {
            using (DbDataReader reader = ExecuteDbDataReader(CommandBehavior.Default))
                return reader.Read() ? reader.GetValue(0) : null;
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            SqliteCommand command = Build("ExecuteReader");
            try
            {
                var reader = command.ExecuteReader(behavior & ~CommandBehavior.CloseConnection);
                return new OleDbDataReader(reader, command, (behavior & CommandBehavior.CloseConnection) != 0 ? _connection : null);
            }
            catch
            {
                command.Dispose();
                throw;
            }
        }

        private SqliteCommand Build(string method)
        {
            if (_connection == null) throw new InvalidOperationException(method + ": Connection property has not been initialized.");
            if (_connection.Inner == null) throw new InvalidOperationException(method + " requires an open and available Connection. The connection's current state is closed.");
            if (_transaction == null && _connection.Transaction != null)
                throw new InvalidOperationException(method + " requires the command to have a transaction when the connection assigned to the command is in a pending local transaction.  The Transaction property of the command has not been initialized.");
            if (_transaction != null && _transaction != _connection.Transaction)
                throw new InvalidOperationException("The transaction is either not associated with the current connection or has been completed.");

            var placeholders = new List<string>();
            string text = JetSql.Translate(_commandText, placeholders);
            // OleDbCommand itself binds only by position and ignores parameter names.
            bool byName = placeholders.Count > 0 && placeholders.TrueForAll(p => p != "?" && _parameters.IndexOf(p) >= 0);
            if (!byName && placeholders.Count > _parameters.Count) throw new JetException("No value given for one or more required parameters.");

            var command = new SqliteCommand(text, _connection.Inner);
            command.CommandTimeout = CommandTimeout;
            if (_transaction != null) command.Transaction = _transaction.Inner;
            string table;
            string[] targets = JetSql.Targets(text, placeholders.Count, out table);
            for (int i = 0; i < placeholders.Count; i++)
            {
                OleDbParameter parameter = (OleDbParameter)_parameters[byName ? _parameters.IndexOf(placeholders[i]) : i];
                object value = parameter.Value ?? DBNull.Value;
                if (value is DateTime)
                    value = JetDate.ToText((DateTime)value);
                else if (value is string && targets[i] != null && JetDate.IsDateType(_connection.ColumnType(table, targets[i])))
                {
                    // Jet turns text bound to a date column into a date.
                    DateTime date;
                    if (!JetDate.TryParse(value, out date)) throw new JetException("Data type mismatch in criteria expression.");
                    value = JetDate.ToText(date);
                }
                command.Parameters.Add(new SqliteParameter(JetSql.Placeholder(i), value));
            }
            return command;
        }
    }
}
