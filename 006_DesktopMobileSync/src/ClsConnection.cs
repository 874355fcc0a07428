/*
 * Wraps one database connection, Access through OleDb or MySQL, chosen when the object is built,
 * and runs commands, scalar reads, table queries, identity-returning inserts and MySQL bulk loads
 * on it. Each method uses a transaction's connection when one is passed and otherwise the wrapped
 * connection, opening it when closed and closing it afterwards. BeginTransaction opens the wrapped
 * connection and CommitTransaction or RollbackTransaction close it, so calls made between them
 * must pass the transaction, or their finally block closes the connection the transaction depends
 * on. RetLastCode combines a query and an update to hand out sequential codes.
 */
using MySql.Data.MySqlClient;
using System;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.IO;
using System.Windows.Forms;

namespace DesktopMobileSync
{
    public class ClsConnection
    {
        public enum DBType { MsAccess, MySql }

        #region Fields

        /// <summary>
        /// Created once in the constructor and never replaced; it stays closed until a method opens
        /// it.
        /// </summary>
        private readonly IDbConnection _Connection;
        private readonly string _ConnectionString;

        #endregion Fields

        #region default constructor

        /// <summary>
        /// Only builds the connection object; the first database call opens it.
        /// </summary>
        public ClsConnection(string connectionString, DBType dbType)
        {
            _ConnectionString = connectionString;
            _Connection = GetConnection(_ConnectionString, dbType);
        }

        #endregion default constructor

        #region IDbConnection
        /// <summary>
        /// Returns a new, unopened connection for the provider matching dbType, using OleDb for any
        /// value other than MySql.
        /// </summary>
        public IDbConnection GetConnection(string connectionString, DBType dbType)
        {
            try
            {
                switch (dbType)
                {
                    case DBType.MsAccess:
                        return new OleDbConnection(connectionString);
                    case DBType.MySql:
                        return new MySqlConnection(connectionString);
                    default:
                        return new OleDbConnection(connectionString);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Command bound to the wrapped connection; ExecuteNonQueryInsert(IDbCommand) can run it,
        /// since that method opens the connection as needed.
        /// </summary>
        public IDbCommand GetCommand()
        {
            return _Connection.CreateCommand();
        }

        /// <summary>
        /// Command created on the transaction's connection; the transaction itself is not attached,
        /// so the caller or ExecuteNonQueryInsert sets it.
        /// </summary>
        public IDbCommand GetCommand(IDbTransaction transaction)
        {
            return transaction.Connection.CreateCommand();
        }

        /// <summary>
        /// Chooses the adapter by the connection's runtime type: SqlConnection gets SqlDataAdapter,
        /// MySqlConnection gets MySqlDataAdapter, and any other connection gets OleDbDataAdapter.
        /// </summary>
        public DbDataAdapter GetDataAdapter(IDbConnection connection)
        {
            DbDataAdapter dataAdapter;
            if (connection is SqlConnection)
                dataAdapter = new SqlDataAdapter();
            else if (connection is MySqlConnection)
                dataAdapter = new MySqlDataAdapter();
            else
                dataAdapter = new OleDbDataAdapter();
            return dataAdapter;
        }

        /// <summary>
        /// Opens the wrapped connection when it is closed and starts a transaction on it; the
        /// connection then stays open until CommitTransaction or RollbackTransaction.
        /// </summary>
        public IDbTransaction BeginTransaction()
        {
            try
            {
                if (_Connection.State == ConnectionState.Closed)
                    _Connection.Open();
                return _Connection.BeginTransaction();
            }
            catch (Exception)
            {

                throw;
            }
        }

        /// <summary>
        /// Commits when given a transaction, then closes the wrapped connection in all cases,
        /// including when the commit throws.
        /// </summary>
        public void CommitTransaction(IDbTransaction transaction)
        {
            try
            {
                if (transaction != null)
                    transaction.Commit();

            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                if (_Connection != null && _Connection.State != ConnectionState.Closed)
                    _Connection.Close();
            }
        }

        /// <summary>
        /// Rollback counterpart of CommitTransaction with the same closing rule.
        /// </summary>
        public void RollbackTransaction(IDbTransaction transaction)
        {
            try
            {
                if (transaction != null)
                    transaction.Rollback();
            }
            catch (Exception)
            {

                throw;
            }
            finally
            {
                if (_Connection != null && _Connection.State != ConnectionState.Closed)
                    _Connection.Close();
            }
        }

        public int ExecuteNonQueryInsert(IDbCommand command, IDbTransaction transaction = null)
        {
            int iResult;
            IDbConnection con = null;

            try
            {
                con = transaction == null ? _Connection : transaction.Connection;
                command.Connection = con;
                command.CommandType = CommandType.Text;
                command.Transaction = transaction;

                // The insert and the identity query must run on the same open connection, since
                // the identity value belongs to it; closing in between would lose it.
                if (con.State == ConnectionState.Closed)
                    con.Open();

                command.ExecuteNonQuery();
                command.CommandText = "SELECT @@Identity";
                object identity = command.ExecuteScalar();
                iResult = (identity == null || identity == DBNull.Value) ? 0 : Convert.ToInt32(identity);

            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (con != null && transaction == null)
                    con.Close();
            }
            return iResult;
        }

        /// <summary>
        /// Returns the affected-row count reported by the provider; the connection is closed
        /// afterwards only when no transaction is given.
        /// </summary>
        public int ExecuteNonQuery(string commandText, IDbTransaction transaction = null)
        {
            int iResult;
            IDbConnection con = null;

            try
            {
                con = transaction == null ? _Connection : transaction.Connection;
                IDbCommand command = con.CreateCommand();
                command.CommandText = commandText;
                command.CommandType = CommandType.Text;
                command.Transaction = transaction;
                if (con.State == ConnectionState.Closed)
                    con.Open();

                iResult = command.ExecuteNonQuery();

            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (con != null && transaction == null)
                    con.Close();
            }
            return iResult;
        }

        /// <summary>
        /// Returns the first column of the first row, or null when the query yields no rows, and
        /// closes the connection only outside a transaction.
        /// </summary>
        public object ExecuteScalar(string commandText, IDbTransaction transaction = null)
        {
            IDbConnection con = null;

            try
            {
                con = transaction == null ? _Connection : transaction.Connection;
                IDbCommand command = con.CreateCommand();
                command.CommandText = commandText;
                command.CommandType = CommandType.Text;
                command.Transaction = transaction;
                if (con.State == ConnectionState.Closed)
                    con.Open();
                return command.ExecuteScalar();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (con != null && transaction == null)
                    con.Close();
            }
        }

        public int ExecuteNonQueryInsert(string commandText, IDbTransaction transaction = null)
        {
            int iResult;
            IDbConnection con = null;

            try
            {
                con = transaction == null ? _Connection : transaction.Connection;
                IDbCommand command = con.CreateCommand();

                command.CommandText = commandText;
                command.CommandType = CommandType.Text;
                command.Transaction = transaction;

                if (con.State == ConnectionState.Closed)
                    con.Open();

                command.ExecuteNonQuery();
                command.CommandText = "SELECT @@Identity";
                object identity = command.ExecuteScalar();
                iResult = (identity == null || identity == DBNull.Value) ? 0 : Convert.ToInt32(identity);

            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (con != null && transaction == null)
                    con.Close();
            }
            return iResult;
        }

        #endregion

        #region DataTable

        /// <summary>
        /// Fills a new DataTable, named when tableName is non-empty, through the adapter picked
        /// from the connection; with a transaction the command carries it, so the read runs inside
        /// that transaction.
        /// </summary>
        public DataTable ExecuteDataTable(string commandText, string tableName = "", IDbTransaction transaction = null)
        {
            IDbConnection con = null;

            try
            {
                DataTable dataTable;
                if (tableName != string.Empty)
                    dataTable = new DataTable(tableName);
                else
                    dataTable = new DataTable();

                con = transaction == null ? _Connection : transaction.Connection;
                IDbCommand command = con.CreateCommand();
                command.CommandText = commandText;
                command.CommandType = CommandType.Text;
                command.Transaction = transaction;

                DbDataAdapter dataAdapter = GetDataAdapter(con);
                dataAdapter.SelectCommand = (DbCommand)command;

                if (con.State == ConnectionState.Closed)
                    con.Open();

                dataAdapter.Fill(dataTable);
                return dataTable;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (con != null && transaction == null)
                    con.Close();
            }
        }
        #endregion

        #region Last Code

        /// <summary>
        /// Hands out the next code for a type: reads Col98 of the WaF05 row whose Col99 matches,
        /// stores that value plus one and returns the old value. Example: a stored 41 returns 41
        /// and leaves 42. Pass a transaction so the read and update share one connection and are
        /// committed together; when no row matches, Rows[0] throws.
        /// </summary>
        public int RetLastCode(string sTabType, IDbTransaction transaction = null)
        {
            try
            {
                // Single quotes are doubled so the key can sit inside the quoted SQL literal; a
                // null key ends up as an empty literal.
                string tabType = sTabType == null ? null : sTabType.Replace("'", "''");
                DataTable dtC = ExecuteDataTable("SELECT * FROM WaF05 WHERE Col99 = '" + tabType + "'", "WaF05", transaction);
                int iLastCode = Convert.ToInt32(dtC.Rows[0]["Col98"].ToString());
                ExecuteNonQuery("UPDATE WaF05 SET Col98 = " + (iLastCode + 1).ToString() + " WHERE Col99 = '" + tabType + "'", transaction);
                return iLastCode;
            }
            catch (Exception)
            {
                throw;
            }
        }

        #endregion Last Code

        #region MySql Bulk Loader
        /// <summary>
        /// Same temporary-CSV bulk load as the static ClsCommon version, but on this object's
        /// connection, which is cast to MySqlConnection, so it only works for instances built with
        /// DBType.MySql and a connection string that allows local infile. The caller's table gains
        /// CreatedDateTime, ModifiedDateTime and IsSync columns, and sFieldList must list its
        /// original columns in order.
        /// </summary>
        public object InsertDataTableToDatabase(DataTable dTable, string sTableName, string[] sFieldList, int iLinesToSkip = 0)
        {
            int noOfRecordAffected = 0;
            string path = Path.Combine(Application.StartupPath, sTableName + ".csv");
            try
            {
                if (!File.Exists(path))
                {
                    FileStream fs = new FileStream(path, FileMode.Create, FileAccess.Write);
                    fs.Close();
                    fs.Dispose();
                }

                DataColumn dc;
                dc = new DataColumn("CreatedDateTime", typeof(string))
                {
                    AllowDBNull = true,
                    DefaultValue = DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss")
                };
                dTable.Columns.Add(dc);

                dc = new DataColumn("ModifiedDateTime", typeof(string))
                {
                    AllowDBNull = true,
                    DefaultValue = DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss")
                };
                dTable.Columns.Add(dc);

                dc = new DataColumn("IsSync", typeof(string))
                {
                    AllowDBNull = true,
                    DefaultValue = 0
                };
                dTable.Columns.Add(dc);

                string fieldList = string.Empty;

                for (int i = 0; i < sFieldList.Length; i++)
                {
                    fieldList = fieldList + sFieldList[i] + ",";
                }

                fieldList = fieldList + "CreatedDateTime,ModifiedDateTime,IsSync";
                sFieldList = fieldList.Split(',');

                // Written before the loader is built so the file holds every row, including the
                // three added columns, when Load reads it.
                CreateCSVfile(dTable, path);

                MySqlBulkLoader bulkLoader = new MySqlBulkLoader((MySqlConnection)_Connection)
                {
                    TableName = sTableName,
                    FieldTerminator = ",",
                    LineTerminator = "\\r\\n",
                    FileName = path,
                    Timeout = 999999,
                    NumberOfLinesToSkip = iLinesToSkip,
                    Local = true
                };
                
                bulkLoader.Columns.Clear();
                foreach (var item in sFieldList)
                {
                    bulkLoader.Columns.Add(item);
                }
                noOfRecordAffected = bulkLoader.Load();
                if (File.Exists(path))
                {
                    File.Delete(path);
                }
                return noOfRecordAffected;
            }
            catch (Exception)
            {
                // The file is deleted only if it exists, so a failure before it was created still
                // rethrows the original exception.
                if (File.Exists(path))
                    File.Delete(path);
                throw;
            }
        }

        /// <summary>
        /// Writes rows as comma-separated lines ending in CR LF with no header, turning commas
        /// inside values into spaces and DBNull into empty fields, to match the field and line
        /// terminators set on the bulk loader.
        /// </summary>
        private void CreateCSVfile(DataTable dtable, string strFilePath)
        {
            StreamWriter sw = new StreamWriter(strFilePath, false);

            int iColCount = dtable.Columns.Count;
            foreach (DataRow dr in dtable.Rows)
            {
                for (int i = 0; i < iColCount; i++)
                {
                    if (!Convert.IsDBNull(dr[i]))
                    {
                        sw.Write(dr[i].ToString().Replace(",", " "));
                    }
                    if (i < iColCount - 1)
                    {
                        sw.Write(",");
                    }
                }
                sw.Write("\r\n");
            }
            sw.Close();
            sw.Dispose();
        }
        #endregion
    }
}
