/*
 * Holds process-wide connection and firm/year state and uses it to copy master data from the year
 * database into the MySQL main database, plus a grid header formatting helper. The upload methods
 * read `_YearDB` and write `_MySqlMainDB`, tagging every row with `_DongleID` and `_FirmNo`, so
 * these fields must be set before any upload runs. Products and parties are replaced wholesale:
 * the firm's existing rows are deleted, then the fresh rows are inserted. Salesmen are only
 * appended: IDs already present in the main database are skipped.
 */
using System;
using System.Data;
using System.Drawing;
using MySql.Data.MySqlClient;
using System.Windows.Forms;

namespace DesktopMobileSync
{
    public static class ClsPubs
    {
        /// <summary>
        /// Destination of every upload in this class; each write here is scoped by `d_id` and
        /// `firm_id`.
        /// </summary>
        public static ClsConnection _MySqlMainDB;
        public static ClsConnection _RootDB;
        public static ClsConnection _FirmDB;
        /// <summary>
        /// Source connection that the upload methods read master records from.
        /// </summary>
        public static ClsConnection _YearDB;

        /// <summary>
        /// Written into every uploaded row as `d_id`; together with `_FirmNo` it selects which rows
        /// the deletes and the skip list apply to.
        /// </summary>
        public static int _DongleID;
        public static int _FirmNo;
        public static int _YearNo;
        public static string _FirmName;
        public static DateTime _YearStDate;
        public static DateTime _YearEdDate;

        /// <summary>
        /// Entries are separated by '|', one per column in order. A leading '&lt;' or '&gt;' sets
        /// left or right alignment; `Substring(2)` removes that marker and the next character. For
        /// example, "&gt; Amount" gives the header "Amount", right aligned. The width is measured
        /// on the raw entry, marker included, plus 10 pixels. An entry only counts as marked when
        /// the marker is its very first character, because the check runs before `Trim`.
        /// </summary>
        public static void SetGridFormatString(DataGridView dgv, string sFormatString, bool autoSizeForm = false)
        {
            string[] arrHeaderString = sFormatString.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            try
            {
                for (int i = 0; i < arrHeaderString.Length; i++)
                {
                    if (arrHeaderString[i].Substring(0, 1) == "<" || arrHeaderString[i].Substring(0, 1) == ">") dgv.Columns[i].HeaderText = arrHeaderString[i].Trim().Substring(2); else dgv.Columns[i].HeaderText = arrHeaderString[i].Trim();
                    Size s = TextRenderer.MeasureText(arrHeaderString[i], dgv.FindForm().Font);
                    dgv.Columns[i].Width = s.Width + 10;
                    if (arrHeaderString[i].Substring(0, 1) == ">")
                    {
                        dgv.Columns[i].HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight;
                        dgv.Columns[i].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                    }
                    else
                    {
                        dgv.Columns[i].HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        dgv.Columns[i].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                    }
                    // Runs inside the loop, so the form is widened each time the sum of column
                    // widths so far exceeds the grid width, adding a 20 pixel margin.
                    if (autoSizeForm)
                    {
                        int totalWidth = 0;
                        for (int k = 0; k < dgv.ColumnCount; k++) { totalWidth += dgv.Columns[k].Width; }
                        if (dgv.Width < totalWidth) dgv.FindForm().Width = totalWidth + 20;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Uses the provider-neutral `IDbCommand` factory, so it works with any ADO.NET provider's
        /// command.
        /// </summary>
        public static void AddParameter(IDbCommand command, string name, object value)
        {
            var parameter = command.CreateParameter();
            parameter.ParameterName = name;
            parameter.Value = value;
            command.Parameters.Add(parameter);
        }

        public static void UploadProduct(bool UpdateRate)
        {
            try
            {
                DataTable itemdt;
                // The delete runs before the read, so the firm's products stay removed even when
                // the source returns no rows.
                string prodmasterDelString = "DELETE FROM prodmaster WHERE d_id = " + _DongleID.ToString() + " AND firm_id = " + _FirmNo.ToString();
                _MySqlMainDB.ExecuteNonQuery(prodmasterDelString, null); string ColSalRateField = (UpdateRate ? "Col93" : "0");
                // When `UpdateRate` is false, the literal 0 replaces `Col93`, so the uploaded sale
                // rate is zero. The 13 selected columns map by position onto the 13 names in
                // `coldetail`.
                itemdt = _YearDB.ExecuteDataTable("Select Col99," + _DongleID.ToString() + " as d_id," + _FirmNo.ToString() + " As firm_id, Col98, Col89, Col88, Col87, Col86, Col85, Col84, " + ColSalRateField + ", Col80, 2 As status FROM WaM20 Where ColActive = 0 Order By Col98", "", null);
                if (itemdt == null) return;
                if (itemdt.Rows.Count == 0) return;
                string[] coldetail = new string[] { "ColID", "d_id", "firm_id", "ColName", "ColGrpID", "ColGrpName", "ColCatID", "ColCatName", "ColTypID", "ColTypName", "ColSalRate", "ColOpStk", "status" };
                _MySqlMainDB.InsertDataTableToDatabase(itemdt, "prodmaster", coldetail, 0);
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// A null value becomes an empty string, then it is escaped for use inside a single-quoted
        /// MySQL literal.
        /// </summary>
        private static string SqlText(object value)
        {
            return MySqlHelper.EscapeString(value?.ToString() ?? string.Empty);
        }

        public static void UploadSalesMan()
        {
            string SalesManIdString = string.Empty;
            string stringNotIn = string.Empty;
            try
            {
                DataTable SalesManIdDT = _MySqlMainDB.ExecuteDataTable("SELECT * FROM ko_salesman WHERE d_id = " + _DongleID.ToString() + " AND firm_id = " + _FirmNo.ToString(), "", null);
                DataTable dt;
                // Builds a quoted, comma-separated list of existing IDs, with single quotes
                // doubled, to exclude from the source query.
                for (int i = 0; i < SalesManIdDT.Rows.Count; i++) SalesManIdString += "'" + SalesManIdDT.Rows[i]["ColID"].ToString().Replace("'", "''") + "',";
                // With no existing salesmen the filter is left empty, so every 'SMR' row is
                // selected.
                if (!string.IsNullOrEmpty(SalesManIdString)) stringNotIn = "AND Col99 NOT IN ( " + SalesManIdString.TrimEnd(',') + " )";
                dt = _YearDB.ExecuteDataTable("SELECT Col99 AS ColID, " + _DongleID.ToString() + " AS d_id, " + _FirmNo.ToString() + " AS firm_id, Col98 AS Fullname, ColMobileNo AS Mobileno, ColMobileNo AS [Username], ColMobileNo AS [Password] FROM ComDB WHERE Col97 = 'SMR' " + stringNotIn, "", null);
                if (dt == null) return;
                if (dt.Rows.Count == 0) return;
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    var dr = dt.Rows[i];
                    // `d_id` and `firm_id` come from the numeric values selected above and go in
                    // unquoted. `Username` and `Password` both hold the mobile number, and `Pass`
                    // is an empty string.
                    string query = "INSERT INTO ko_salesman ( ColID, d_id, firm_id, Fullname, Mobileno, Username, Password, Pass ) VALUES ( '" +
                        SqlText(dr["ColID"]) + "', " +
                        dr["d_id"]?.ToString() + ", " +
                        dr["firm_id"]?.ToString() + ", '" +
                        SqlText(dr["Fullname"]) + "', '" +
                        SqlText(dr["Mobileno"]) + "', '" +
                        SqlText(dr["Username"]) + "', '" +
                        SqlText(dr["Password"]) + "', '' )";
                    _MySqlMainDB.ExecuteNonQuery(query, null);
                }
            }
            catch (Exception ex)
            {
                // The error is shown to the user and then rethrown, so callers still see the
                // failure.
                MessageBox.Show(ex.Message);
                throw;
            }
        }

        public static void UploadParty()
        {
            try
            {
                DataTable partydt;
                string partymasterDelString = "DELETE FROM partymaster WHERE d_id = " + _DongleID.ToString() + " AND firm_id = " + _FirmNo.ToString();
                _MySqlMainDB.ExecuteNonQuery(partymasterDelString, null);
                // The address is the three columns joined with single spaces. The 12 selected
                // columns match `coldetail` by position.
                partydt = _YearDB.ExecuteDataTable("SELECT Col99, " + _DongleID.ToString() + " AS d_id, " + _FirmNo.ToString() + " AS firm_id, Col98, Col75 + ' ' + Col74 + ' ' + Col73, Col89, Col88, Col87, " + "Col86, Col82, Col80, Col092 FROM WaM02 Where Col92 = 'PR' AND Val( ColActive & '' ) = 0 Order By Col98", "", null);
                if (partydt == null) return;
                if (partydt.Rows.Count == 0) return;
                string[] coldetail = new string[] { "ColID", "d_id", "firm_id", "ColName", "ColAddress", "ColCityID", "ColCityName", "ColAreaID", "ColAreaName", "ColMobNo", "ColOpBal", "ColAccType" };
                _MySqlMainDB.InsertDataTableToDatabase(partydt, "partymaster", coldetail, 0);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                throw;
            }
        }

        public static SyncType _SyncType = SyncType.Mobile;
    }
}
