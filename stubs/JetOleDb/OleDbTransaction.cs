// Stands in for System.Data.OleDb.OleDbTransaction (Jet/ACE OLE DB): a SQLite transaction on the
// connection's database.
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    /// <summary>
    /// Has no Begin method for the nested transactions that the real OleDbTransaction can start.
    /// </summary>
    public sealed class OleDbTransaction : DbTransaction
    {
        private readonly OleDbConnection _connection;
        internal readonly SqliteTransaction Inner;

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction inner)
        {
            _connection = connection;
            Inner = inner;
        }

        public new OleDbConnection Connection { get { return Inner.Connection == null ? null : _connection; } }

        protected override DbConnection DbConnection { get { return Connection; } }

        public override IsolationLevel IsolationLevel { get { return Inner.IsolationLevel; } }

        public override void Commit() { Inner.Commit(); _connection.Transaction = null; }

        public override void Rollback() { Inner.Rollback(); _connection.Transaction = null; }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                Inner.Dispose();
                if (_connection.Transaction == this) _connection.Transaction = null;
            }
            base.Dispose(disposing);
        }
    }
}
