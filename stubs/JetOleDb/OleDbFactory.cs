// Stands in for System.Data.OleDb.OleDbFactory (the Jet/ACE OLE DB provider factory, which Mono
// lacks): the factory Start's .config registers under the invariant name "System.Data.OleDb".
using System.Data.Common;

namespace System.Data.OleDb
{
    public sealed class OleDbFactory : DbProviderFactory
    {
        // DbProviderFactories.GetFactory reads this field.
        public static readonly OleDbFactory Instance = new OleDbFactory();

        private OleDbFactory() { }

        public override DbConnection CreateConnection() { return new OleDbConnection(); }

        public override DbCommand CreateCommand() { return new OleDbCommand(); }

        public override DbDataAdapter CreateDataAdapter() { return new OleDbDataAdapter(); }

        public override DbParameter CreateParameter() { return new OleDbParameter(); }
    }
}
