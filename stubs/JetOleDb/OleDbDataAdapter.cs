// Stands in for System.Data.OleDb.OleDbDataAdapter (Jet/ACE OLE DB): fills tables from the
// stand-in's OleDbCommand.
using System.Data.Common;

namespace System.Data.OleDb
{
    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter() { }

        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
    }
}
