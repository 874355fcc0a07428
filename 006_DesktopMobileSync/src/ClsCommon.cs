/*
 * Holds the shared static state and helpers used to reach local Access files and the remote MySQL
 * databases, plus small grid-search and input checks. LoadServerSetting must run first: it reads
 * the firm, year and dongle numbers from the command line, fetches the server credentials and
 * builds the two MySQL connection strings. Each MySQL helper calls GetConnection, which opens
 * fresh connections to both the main and the per-firm database, and closes both when it ends
 * unless a transaction is passed, in which case the commit or rollback helper closes them. Access
 * helpers work the same way through the single shared _Connection, which GetConnection(DBTypeConn)
 * rebuilds for the root, firm or year file. InsertDataTableToDatabase writes a table to a
 * temporary CSV and bulk-loads it into the per-firm database.
 */
#region NameSpaces

using MySql.Data.MySqlClient;
using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Net;
using System.Net.NetworkInformation;
using System.Windows.Forms;
using System.ComponentModel;

#endregion NameSpaces

namespace DesktopMobileSync
{
    /// <summary>
    /// All members are static, so connections, paths and settings are process-wide and every caller
    /// shares them.
    /// </summary>
    public static class ClsCommon
    {
        //for Ms Access
        public enum DBTypeConn
        {
            /// <summary>
            /// Selects which Access file GetConnection(DBTypeConn) opens: the root database, the
            /// firm's database, or the firm's database for one year.
            /// </summary>
            Root = 1, Firm = 2, Year = 3
        }
        /// <summary>
        /// Single Access connection used by every OleDb helper; each GetConnection(DBTypeConn) call
        /// replaces it with a new, opened connection, so starting another Access operation while a
        /// transaction is open swaps out the connection that the later commit or rollback will
        /// close.
        /// </summary>
        public static OleDbConnection _Connection = new OleDbConnection();
        public static OleDbConnection _RootConnection;
        public static OleDbConnection _FirmConnection;
        public static OleDbConnection _YearConnection;

        //for MySql
        public static MySqlConnection _pServerConnection;
        /// <summary>
        /// _pServerConnection targets the main database from p_ConnectionString and
        /// _ServerConnection the per-firm database from s_ConnectionString; GetConnection replaces
        /// and opens both on every call.
        /// </summary>
        public static MySqlConnection _ServerConnection;

        /// <summary>
        /// Full paths of the last Access files opened, recorded by GetConnection(DBTypeConn) for
        /// the matching DBTypeConn case.
        /// </summary>
        public static string _RootPath;
        public static string _FirmPath;
        public static string _YearPath;
        /// <summary>
        /// Firm, year and dongle numbers come from command-line arguments 1, 2 and 3; the year
        /// argument must be numeric or Convert.ToInt32 throws.
        /// </summary>
        public static string piFirmNo;
        public static int piYearNo;
        public static string piDongleNo;

        public static string _providerName;
        /// <summary>
        /// Server name, database names, credentials and API link are filled in by LoadServerSetting
        /// from the fetched settings and the command line.
        /// </summary>
        public static string mDatabaseServerName;
        public static string mDatabaseName;
        public static string pDatabaseName;
        public static string mDatabaseUsername;
        public static string mDatabasePassword;
        public static string mobileApiLink;
        /// <summary>
        /// Built by LoadServerSetting: s_ConnectionString targets the per-firm database and
        /// p_ConnectionString the main database; GetConnection needs both set.
        /// </summary>
        public static string s_ConnectionString;
        public static string p_ConnectionString;

        #region Methods
        /// <summary>
        /// Accepts anything double.TryParse reads under the current culture, so integers, decimals
        /// and exponent forms all count; null or empty text gives false.
        /// </summary>
        public static bool IsNumeric(string value)
        {
            double parsedvalue;
            return double.TryParse(value, out parsedvalue);
        }

        /// <summary>
        /// Only text with a two-digit day, two-digit month and four-digit year in that order
        /// passes; with a null provider the current culture's date separator stands in for the
        /// slash, and bad input makes TryParseExact return false rather than throw.
        /// </summary>
        public static bool IsDate(string value)
        {
            try
            {
                DateTime dt;
                return DateTime.TryParseExact(value, "dd/MM/yyyy", null, System.Globalization.DateTimeStyles.None, out dt);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Keeps an incremental search string for a grid from key presses and reapplies the filter.
        /// Backspace (char 8) drops the last character and re-filters, characters 32 to 128 are
        /// appended and filtered, and other keys leave the string as it is. Example: with "ab" and
        /// the key 'c', the string becomes "abc" and SearchInGrid filters on it. The returned
        /// string must be passed back in on the next key press.
        /// </summary>
        public static string SearchRecordInGrid(DataGridView dgv, KeyPressEventArgs e, string SearchStr, int iCol = 0)
        {
            if (e.KeyChar == 8)
            {
                // Backspace on an empty string does nothing and leaves the current filter
                // untouched.
                if (SearchStr.Length > 0)
                {
                    SearchStr = SearchStr.Substring(0, (SearchStr.Length - 1));
                    SearchInGrid(dgv, SearchStr);
                }
            }
            else if (e.KeyChar >= 32 && e.KeyChar <= 128)
            {
                SearchStr = SearchStr + e.KeyChar;
                var rsSearchStr = SearchInGrid(dgv, SearchStr);
                // SearchInGrid returns an empty string when filtering fails, in which case the
                // appended text is still kept as the search string.
                if (!string.IsNullOrEmpty(rsSearchStr))
                    SearchStr = rsSearchStr;
            }
            else
                return SearchStr;

            return SearchStr;
        }

        /// <summary>
        /// Filters the grid's DataTable view to rows where any column matches the text and returns
        /// the text, or an empty string when the text is empty or any step throws, for example when
        /// DataSource is not a DataTable or the filter expression is rejected.
        /// </summary>
        public static string SearchInGrid(DataGridView dgv, string TextToSearch)
        {
            try
            {
                DataView dv;
                dv = (dgv.DataSource as DataTable).DefaultView;
                string rowFilter = "";

                // Empty text removes any filter so all rows show again.
                if (TextToSearch.Length == 0)
                {
                    dv.RowFilter = null;
                    return "";
                }

                // Builds one OR-joined term per column whose value type fits the text: string
                // columns get a LIKE contains-match with single quotes doubled, double and Int32
                // columns an equality only when the text is numeric, DateTime columns an equality
                // only when the text is a dd/MM/yyyy date. Example: columns Name (string) and Qty
                // (Int32) with text 12 give "Name like '%12%' OR Qty = 12"; with text ab only the
                // Name term is built.
                for (int i = 0; i < dgv.ColumnCount; i++)
                {
                    if (dgv.Columns[i].ValueType == typeof(System.String))
                        if (rowFilter == "")
                            rowFilter = dgv.Columns[i].Name + " like '%" + TextToSearch.Replace("'", "''") + "%'";
                        else
                            rowFilter = rowFilter + " OR " + dgv.Columns[i].Name + " like '%" + TextToSearch.Replace("'", "''") + "%'";
                    else if (dgv.Columns[i].ValueType == typeof(double))
                    {
                        if (IsNumeric(TextToSearch))
                        {
                            if (rowFilter == "")
                                rowFilter = dgv.Columns[i].Name + " = " + TextToSearch;
                            else
                                rowFilter = rowFilter + " OR " + dgv.Columns[i].Name + " = " + TextToSearch;
                        }
                    }
                    else if (dgv.Columns[i].ValueType == typeof(Int32))
                    {
                        if (IsNumeric(TextToSearch))
                        {
                            if (rowFilter == "")
                                rowFilter = dgv.Columns[i].Name + " = " + TextToSearch;
                            else
                                rowFilter = rowFilter + " OR " + dgv.Columns[i].Name + " = " + TextToSearch;
                        }
                    }
                    else if (dgv.Columns[i].ValueType == typeof(DateTime))
                    {

                        if (IsDate(TextToSearch))
                        {
                            if (rowFilter == "")
                                rowFilter = dgv.Columns[i].Name + " = '" + TextToSearch + "'";
                            else
                                rowFilter = rowFilter + " OR " + dgv.Columns[i].Name + " = '" + TextToSearch + "'";
                        }
                    }
                }
                // When no column type matched, rowFilter is empty and assigning it clears the
                // filter rather than hiding every row.
                dv.RowFilter = rowFilter;
                return TextToSearch;
            }
            catch (Exception)
            {
                return "";
            }
        }

        #region checkInternetConnection

        /// <summary>
        /// Treats the network as reachable when one ping with a 32-byte buffer and a one-second
        /// timeout to a fixed public host succeeds; any failure, including a name lookup error
        /// raised as an exception, returns false.
        /// </summary>
        public static Boolean CheckInternetConnection()
        {
            try
            {
                Ping myPing = new Ping();
                String host = "google.com";
                byte[] buffer = new byte[32];
                int timeout = 1000;
                PingOptions pingOptions = new PingOptions();
                PingReply reply = myPing.Send(host, timeout, buffer, pingOptions);
                return (reply.Status == IPStatus.Success);
            }
            catch (Exception)
            {
                return false;
            }
        }

        #endregion

        #region GetConnection & MySqlDB Connection
        /// <summary>
        /// Must run before any MySQL helper. Command-line argument 0 is the program path, so the
        /// firm, year and dongle numbers are arguments 1 to 3, and missing arguments throw
        /// IndexOutOfRangeException.
        /// </summary>
        public static void LoadServerSetting()
        {
            string[] args = Environment.GetCommandLineArgs();
            piFirmNo = args[1];
            piYearNo = Convert.ToInt32(args[2]);
            piDongleNo = args[3];

            // Fetches the server settings as one comma-separated line from the DbDetailsUrl app
            // setting, or a built-in address when that setting is absent; fields 1 to 4 are used,
            // so a reply with fewer than five fields throws IndexOutOfRangeException below.
            string[] values = ReadPHP(System.Configuration.ConfigurationManager.AppSettings["DbDetailsUrl"] ?? "https://dbconfig.example/DbDetails.php?DBDet=MobileDB").Split(new string[] { "," }, StringSplitOptions.None);

            pDatabaseName = "kuber_erp_maindb";
            // The per-firm database name joins the dongle and firm numbers, so dongle D7 and firm
            // 2 give km_D7_2.
            mDatabaseName = "km_" + piDongleNo + "_" + piFirmNo;
            mDatabaseUsername = values[1];
            mDatabasePassword = values[2];
            mDatabaseServerName = values[3];
            mobileApiLink = values[4];

            // Both strings share the server and credentials and differ only in database;
            // AllowLoadLocalInfile is what lets InsertDataTableToDatabase send a client-side file
            // with its Local bulk load.
            p_ConnectionString = "server=" + mDatabaseServerName + ";database=" + pDatabaseName + ";uid=" + mDatabaseUsername + ";password=" + mDatabasePassword + ";AllowLoadLocalInfile=true;";
            s_ConnectionString = "server=" + mDatabaseServerName + ";database=" + mDatabaseName + ";uid=" + mDatabaseUsername + ";password=" + mDatabasePassword + ";AllowLoadLocalInfile=true;";
        }
        /// <summary>
        /// Creates and opens two new MySQL connections each call, replacing the static references.
        /// If the first open fails, the second connection is never created and the exception goes
        /// to the caller.
        /// </summary>
        public static void GetConnection()
        {
            try
            {
                _ServerConnection = new MySqlConnection();
                _ServerConnection.ConnectionString = s_ConnectionString;
                _ServerConnection.Open();

                _pServerConnection = new MySqlConnection();
                _pServerConnection.ConnectionString = p_ConnectionString;
                _pServerConnection.Open();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        #region MySqlDB Transaction
        /// <summary>
        /// Opens both connections and starts a transaction on the per-firm connection only, so work
        /// sent to the main database through _pServerConnection is outside it. Pair with
        /// mySqlCommitTransaction or mySqlRollBackTransaction, which close both connections.
        /// </summary>
        public static MySqlTransaction mySqlTransaction()
        {
            GetConnection();
            return _ServerConnection.BeginTransaction();
        }

        /// <summary>
        /// Commits when a transaction is given, then closes both server connections either way; a
        /// null transaction just closes them.
        /// </summary>
        public static void mySqlCommitTransaction(MySqlTransaction mySqlTransaction)
        {
            if (mySqlTransaction != null)
            {
                mySqlTransaction.Commit();
            }
            if (_ServerConnection != null) _ServerConnection.Close();
            if (_pServerConnection != null) _pServerConnection.Close();
        }

        /// <summary>
        /// Undoes the transaction's work first, then closes both connections with the same rule as
        /// mySqlCommitTransaction.
        /// </summary>
        public static void mySqlRollBackTransaction(MySqlTransaction mySqlTransaction)
        {
            if (mySqlTransaction != null)
            {
                mySqlTransaction.Rollback();
            }
            if (_ServerConnection != null) _ServerConnection.Close();
            if (_pServerConnection != null) _pServerConnection.Close();
        }
        #endregion

        #region MsAccessDB Transaction
        /// <summary>
        /// Opens the chosen Access file on the shared _Connection and begins a transaction there;
        /// end it with oleDbCommitTransaction or oleDbRollBackTransaction, which close that
        /// connection.
        /// </summary>
        public static OleDbTransaction oleDbInitTransaction(DBTypeConn dBType)
        {
            GetConnection(dBType);
            return _Connection.BeginTransaction();
        }

        /// <summary>
        /// Closes _Connection even when no transaction is passed, so it also ends a plain open
        /// connection.
        /// </summary>
        public static void oleDbCommitTransaction(OleDbTransaction oleDbTransaction)
        {
            if (oleDbTransaction != null)
            {
                oleDbTransaction.Commit();
            }
            _Connection.Close();
        }

        /// <summary>
        /// Rolls back when given a transaction and then closes the shared connection, as the commit
        /// path does.
        /// </summary>
        public static void oleDbRollBackTransaction(OleDbTransaction oleDbTransaction)
        {
            if (oleDbTransaction != null)
            {
                oleDbTransaction.Rollback();
            }
            _Connection.Close();
        }
        #endregion

        #region MySqlDB Transaction

        /// <summary>
        /// Same steps as mySqlTransaction: both connections open and the transaction is only on the
        /// per-firm one; close with MySqlDbCommitTransaction or MySqlDbRollBackTransaction.
        /// </summary>
        public static MySqlTransaction MySqlDbInitTransaction()
        {
            GetConnection();
            return _ServerConnection.BeginTransaction();
        }

        public static void MySqlDbCommitTransaction(MySqlTransaction mySqlDbTransaction)
        {
            if (mySqlDbTransaction != null)
            {
                mySqlDbTransaction.Commit();
            }

            if (_ServerConnection != null)
                _ServerConnection.Close();

            if (_pServerConnection != null)
                _pServerConnection.Close();
        }

        public static void MySqlDbRollBackTransaction(MySqlTransaction mySqlDbTransaction)
        {
            if (mySqlDbTransaction != null)
            {
                mySqlDbTransaction.Rollback();
            }
            if (_ServerConnection != null)
                _ServerConnection.Close();

            if (_pServerConnection != null)
                _pServerConnection.Close();
        }
        #endregion

        /// <summary>
        /// Downloads the body of a URL as text through a default WebRequest; errors propagate to
        /// the caller, and the finally block closes the reader and stream whether or not reading
        /// succeeded.
        /// </summary>
        public static string ReadPHP(string url)
        {
            Stream dataStream = null;
            StreamReader reader = null;
            try
            {
                WebRequest request = WebRequest.Create(url);
                WebResponse response = request.GetResponse();
                dataStream = response.GetResponseStream();
                reader = new StreamReader(dataStream);
                return (reader.ReadToEnd());
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                if (reader != null)
                    reader.Close();
                if (dataStream != null)
                    dataStream.Close();
            }
        }

        /// <summary>
        /// Re-reads firm and year numbers from the command line, builds the path of the requested
        /// Access file and opens it as the new shared _Connection. Paths start from the startup
        /// folder with its last four characters removed, such as a trailing \Bin, so the files sit
        /// in the parent folder: Root.mdb, Firm3\Firm3.mdb, or Firm3\Yr5\WinAcc5.mdb for firm 3 and
        /// year 5. Each file is opened through Jet 4.0 with its own database password.
        /// </summary>
        public static void GetConnection(DBTypeConn CommandType)
        {
            try
            {
                string[] args = Environment.GetCommandLineArgs();
                piFirmNo = args[1];
                piYearNo = Convert.ToInt32(args[2]);
                switch (CommandType)
                {
                    case DBTypeConn.Root:
                        _RootPath = Application.StartupPath.Substring(0, Application.StartupPath.Length - 4) + "\\Root.mdb";
                        _Connection = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _RootPath + ";Persist Security Info=False;Jet OLEDB:Database Password=ROOT_DB_PASSWORD");
                        break;

                    case DBTypeConn.Firm:
                        _FirmPath = Application.StartupPath.Substring(0, Application.StartupPath.Length - 4) + "\\Firm" + piFirmNo + "\\Firm" + piFirmNo + ".mdb";
                        _Connection = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _FirmPath + ";Persist Security Info=False;Jet OLEDB:Database Password=FIRM_DB_PASSWORD");
                        break;

                    case DBTypeConn.Year:
                        _YearPath = Application.StartupPath.Substring(0, Application.StartupPath.Length - 4) + "\\Firm" + piFirmNo + "\\Yr" + piYearNo.ToString() + "\\WinAcc" + piYearNo.ToString() + ".mdb";
                        _Connection = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _YearPath + ";Persist Security Info=False;Jet OLEDB:Database Password=YEAR_DB_PASSWORD");
                        break;
                }
                _Connection.Open();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Opens the chosen Access file, runs the command on it and always closes the shared
        /// connection; any error is reported as false rather than thrown, so callers must check the
        /// result.
        /// </summary>
        public static bool ExecuteNonQuery(OleDbCommand cmd, DBTypeConn Conntype)
        {
            try
            {
                GetConnection(Conntype);
                cmd.Connection = _Connection;
                cmd.ExecuteNonQuery();

                return true;
            }
            catch (Exception)
            {
                return false;
            }
            finally
            {
                _Connection.Close();
            }
        }

        /// <summary>
        /// Runs the command inside an existing Access transaction and leaves the connection open
        /// for the commit or rollback; a failure, including a null transaction, returns false.
        /// </summary>
        public static bool ExecuteNonQuery(OleDbCommand cmd, DBTypeConn Conntype, OleDbTransaction oleDbTransaction)
        {
            try
            {
                cmd.Connection = oleDbTransaction.Connection;
                cmd.Transaction = oleDbTransaction;
                cmd.ExecuteNonQuery();

                return true;
            }
            catch (Exception)
            {
                return false;
            }
            finally
            {
                if (oleDbTransaction == null)
                    _Connection.Close();
            }
        }

        /// <summary>
        /// Opens the chosen Access file, fills a DataSet from the query and returns its first
        /// table; the shared connection is closed afterwards and errors are rethrown.
        /// </summary>
        public static DataTable ExecuteDataTable(string commandText, DBTypeConn Conntype)
        {
            try
            {
                GetConnection(Conntype);
                OleDbCommand cmd = _Connection.CreateCommand();
                cmd.CommandText = commandText;
                cmd.CommandType = CommandType.Text;
                OleDbDataAdapter da = new OleDbDataAdapter();
                da.SelectCommand = cmd;
                DataSet ds = new DataSet();
                da.Fill(ds);
                return ds.Tables[0];
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _Connection.Close();
            }
        }

        /// <summary>
        /// Runs the query on the transaction's own connection and attaches the transaction, so it
        /// sees changes already made in that transaction; the connection is left open.
        /// </summary>
        public static DataTable ExecuteDataTable(string commandText, DBTypeConn Conntype, OleDbTransaction oleDbTransaction)
        {
            try
            {
                OleDbCommand cmd = oleDbTransaction.Connection.CreateCommand();
                cmd.CommandText = commandText;
                cmd.CommandType = CommandType.Text;
                cmd.Transaction = oleDbTransaction;
                OleDbDataAdapter da = new OleDbDataAdapter();
                da.SelectCommand = cmd;
                DataSet ds = new DataSet();
                da.Fill(ds);
                return ds.Tables[0];
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (oleDbTransaction == null)
                    _Connection.Close();
            }
        }

        /// <summary>
        /// With a transaction the text runs on the transaction's connection whatever IsMain says,
        /// and the connections stay open for the commit or rollback. Without one, both connections
        /// are opened, IsMain picks the main database over the per-firm one, and both are closed
        /// afterwards.
        /// </summary>
        public static void ExecuteMySqlNonQuery(string commandText, MySqlTransaction transaction, bool IsMain = false)
        {
            try
            {
                MySqlCommand cmd = new MySqlCommand();
                cmd.CommandText = commandText;
                cmd.CommandType = CommandType.Text;

                if (transaction != null)
                    cmd.Connection = transaction.Connection;
                else
                {
                    GetConnection();

                    if (IsMain)
                        cmd.Connection = _pServerConnection;
                    else
                        cmd.Connection = _ServerConnection;
                }

                cmd.ExecuteNonQuery();
                
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (transaction == null)
                {
                    _pServerConnection.Close();
                    _ServerConnection.Close();
                }

            }
        }

        /// <summary>
        /// Always opens both connections, runs the command on the main database when IsMain is true
        /// and on the per-firm one otherwise, then closes both even on failure.
        /// </summary>
        public static void ExecuteMySqlNonQuery(MySqlCommand cmd, bool IsMain = false)
        {
            try
            {
                GetConnection();
                if (IsMain)
                    cmd.Connection = _pServerConnection;
                else
                    cmd.Connection = _ServerConnection;

                cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _pServerConnection.Close();
                _ServerConnection.Close();
            }
        }

        /// <summary>
        /// Binds the command to the given transaction and its connection; the connections stay open
        /// for the commit or rollback helper to close.
        /// </summary>
        public static void ExecuteMySqlNonQuery(MySqlCommand cmd, MySqlTransaction mySqlTransaction, bool IsMain = false)
        {
            try
            {
                cmd.Connection = mySqlTransaction.Connection;
                cmd.Transaction = mySqlTransaction;

                cmd.ExecuteNonQuery();

            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (mySqlTransaction == null)
                {
                    _pServerConnection.Close();
                    _ServerConnection.Close();
                }
            }
        }

        /// <summary>
        /// Creates the query on the transaction's connection and returns the first result table,
        /// leaving the connections open for the transaction's owner.
        /// </summary>
        public static DataTable ExecuteMySqlDataTable(string commandText, MySqlTransaction mySqlTransaction, bool IsMainDB = false)
        {
            try
            {
                MySqlCommand cmd = mySqlTransaction.Connection.CreateCommand();
                cmd.CommandText = commandText;
                cmd.CommandType = CommandType.Text;
                
                MySqlDataAdapter da = new MySqlDataAdapter();
                da.SelectCommand = cmd;
                DataSet ds = new DataSet();
                da.Fill(ds);
                return ds.Tables[0];
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (mySqlTransaction == null)
                {
                    _pServerConnection.Close();
                    _ServerConnection.Close();
                }
            }
        }

        /// <summary>
        /// Opens both connections, fills a DataTable from the main or per-firm database according
        /// to IsMainDB, and closes both whether or not the query succeeds.
        /// </summary>
        public static DataTable ExecuteMySqlDataTable(string commandText, bool IsMainDB = false)
        {
            try
            {
                GetConnection();
                MySqlDataAdapter dataAdapter;
                if (IsMainDB)
                    dataAdapter = new MySqlDataAdapter(commandText, _pServerConnection);
                else
                    dataAdapter = new MySqlDataAdapter(commandText, _ServerConnection);
                DataTable dataTable = new DataTable();
                dataAdapter.Fill(dataTable);
                return dataTable;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (_pServerConnection != null)
                    _pServerConnection.Close();

                if (_ServerConnection != null)
                    _ServerConnection.Close();
            }
        }

        /// <summary>
        /// Bulk-loads a DataTable into a per-firm table through a temporary CSV named after the
        /// table in the startup folder. Three string columns are appended to the caller's table and
        /// existing rows take their defaults: creation and modification times as UTC text in
        /// yyyy/MM/dd HH:mm:ss, and IsSync as "0"; passing the same table twice throws on the
        /// duplicate column names. sFieldList must name the table's original columns in their
        /// order, because the CSV follows column order and the three extra names go last.
        /// </summary>
        public static object InsertDataTableToDatabase(DataTable dTable, string sTableName, string[] sFieldList,int iLinesToSkip = 0)
        {
            int noOfRecordAffected = 0;
            string path = Path.Combine(Application.StartupPath, sTableName + ".csv");
            try
            {
                // An empty file is created when none exists; CreateCSVfile then overwrites it with
                // the rows.
                if (!File.Exists(path))
                {
                    FileStream fs = new FileStream(path, FileMode.Create, FileAccess.Write);
                    fs.Close();
                    fs.Dispose();
                }

                DataColumn dc;
                dc = new DataColumn("CreatedDateTime", typeof(string));
                dc.AllowDBNull = true;
                dc.DefaultValue = DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss");
                dTable.Columns.Add(dc);

                dc = new DataColumn("ModifiedDateTime", typeof(string));
                dc.AllowDBNull = true;
                dc.DefaultValue = DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss");
                dTable.Columns.Add(dc);

                dc = new DataColumn("IsSync", typeof(string));
                dc.AllowDBNull = true;
                // The integer 0 is kept as the text "0" because the column's type is string.
                dc.DefaultValue = 0;
                dTable.Columns.Add(dc);

                string fieldList = string.Empty;

                for (int i = 0; i < sFieldList.Length; i++)
                {
                    fieldList = fieldList + sFieldList[i] + ",";
                }

                // Example: fields {"Code","Name"} become
                // Code,Name,CreatedDateTime,ModifiedDateTime,IsSync, five loader columns matching
                // the five CSV fields.
                fieldList = fieldList + "CreatedDateTime,ModifiedDateTime,IsSync";
                sFieldList = fieldList.Split(',');

                CreateCSVfile(dTable, path);

                // Uses the per-firm connection, so LoadServerSetting and GetConnection must have
                // created it before this call.
                MySqlBulkLoader bulkLoader = new MySqlBulkLoader(_ServerConnection);
                bulkLoader.TableName = sTableName;
                bulkLoader.FieldTerminator = ",";
                // The doubled backslashes put the two-character escape \r\n into the LOAD DATA
                // statement, which MySQL reads as carriage return plus line feed, matching the
                // line ends CreateCSVfile writes.
                bulkLoader.LineTerminator = "\\r\\n";
                bulkLoader.FileName = path;
                bulkLoader.Timeout = 999999;
                // The CSV has no header row, so the default of 0 lines to skip loads every row.
                bulkLoader.NumberOfLinesToSkip = iLinesToSkip;
                // Local makes the client send the file from this machine, which needs
                // AllowLoadLocalInfile in the connection string.
                bulkLoader.Local = true;
                bulkLoader.Columns.Clear();
                foreach (var item in sFieldList)
                {
                    bulkLoader.Columns.Add(item);
                }
                // The returned count is the number of rows the loader reports as inserted.
                noOfRecordAffected = bulkLoader.Load();
                if (File.Exists(path))
                {
                    File.Delete(path);
                }
                return noOfRecordAffected;
            }
            catch (Exception)
            {
                // The temporary file is removed before the exception is rethrown.
                File.Delete(path);
                throw;
            }
        }

        /// <summary>
        /// Writes each row as one comma-separated line ending in CR LF, with no header; commas
        /// inside values become spaces and DBNull becomes an empty field, so a row ("A,B", null, 5)
        /// is written as A B,,5.
        /// </summary>
        private static void CreateCSVfile(DataTable dtable, string strFilePath)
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
        
        #endregion
    }
}
