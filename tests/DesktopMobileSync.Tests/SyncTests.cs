/*
 * Runs the upload routines of ClsPubs and ClsCommon, plus the DesktopMobileSync program itself,
 * against a real MariaDB main database. Each test builds its own year database file with the
 * sqlite3 command line. The constructor deletes the three target tables' rows for this dongle,
 * builds a fresh year file in a per-test temp folder, and then points ClsPubs' static connections,
 * dongle and firm at them. Dispose deletes that folder. Because the connections are static, every
 * test relies on the constructor having run just before it. Assertions read back rows of dongle
 * 9001 and firm 3 through Mine.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DesktopMobileSync;
using MySql.Data.MySqlClient;
using Xunit;

// Uploads from a year database (SQLite file behind the Jet stand-in, made from 006's db/*.sql)
// to the MariaDB main database that db/maindb.sql prepares (DMS_MYSQL overrides the connection).
public class SyncTests : IDisposable
{
    /// <summary>
    /// Every row the tests write or read carries d_id 9001 and firm_id 3, which keeps them apart
    /// from other data in the shared main database.
    /// </summary>
    const int Dongle = 9001, Firm = 3;
    static readonly string MySqlMain = Environment.GetEnvironmentVariable("DMS_MYSQL")
        ?? "server=127.0.0.1;database=kuber_erp_maindb;uid=sync;password=sync;AllowLoadLocalInfile=true;";
    /// <summary>
    /// Resolved once for the whole class, because the sql scripts do not change between tests.
    /// </summary>
    static readonly string DbFolder = FindDb();
    /// <summary>
    /// A new folder per test instance, so year files and copied binaries never collide between
    /// tests.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "dms" + Guid.NewGuid().ToString("N"));
    readonly string year;

    public SyncTests()
    {
        // Rows are removed by dongle alone, so leftovers from any firm under this dongle are
        // cleared before each test.
        foreach (var t in new[] { "prodmaster", "partymaster", "ko_salesman" }) MySqlHelper.ExecuteNonQuery(MySqlMain, "DELETE FROM " + t + " WHERE d_id = " + Dongle);
        // The folder path carries firm 3 and year 1, the same numbers the program is started with
        // in the first test.
        year = YearDb(Path.Combine(dir, "Firm" + Firm, "Yr1"));
        // These statics are what the upload routines use, so they must be set before any test
        // calls ClsPubs or ClsCommon.
        ClsPubs._MySqlMainDB = new ClsConnection(MySqlMain, ClsConnection.DBType.MySql);
        ClsPubs._YearDB = new ClsConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + year, ClsConnection.DBType.MsAccess);
        ClsPubs._DongleID = Dongle;
        ClsPubs._FirmNo = Firm;
    }

    /// <summary>
    /// Recursive delete removes the year file and, for the program test, the copied bin folder too.
    /// </summary>
    public void Dispose() => Directory.Delete(dir, true);

    static string FindDb()
    {
        // Climbs from the test's output folder until an ancestor holds 006_DesktopMobileSync. If
        // none does, d becomes null at the root and Path.Combine throws.
        var d = AppDomain.CurrentDomain.BaseDirectory;
        while (!Directory.Exists(Path.Combine(d, "006_DesktopMobileSync"))) d = Path.GetDirectoryName(d);
        return Path.Combine(d, "006_DesktopMobileSync", "db");
    }

    static string YearDb(string folder)
    {
        Directory.CreateDirectory(folder);
        var file = Path.Combine(folder, "WinAcc1.mdb");
        // The schema script runs first and the sample rows second, joined into one script. The
        // .mdb name is only the file name; its content is SQLite.
        Sqlite(file, File.ReadAllText(Path.Combine(DbFolder, "yeardb.sql")) + File.ReadAllText(Path.Combine(DbFolder, "sample-year.sql")));
        return file;
    }

    static void Sqlite(string file, string sql)
    {
        // The script is fed through standard input so that quotes and semicolons need no escaping
        // on the command line. The exit code is not checked; a bad script shows up as failed
        // assertions later.
        var p = Process.Start(new ProcessStartInfo("sqlite3", "\"" + file + "\"") { UseShellExecute = false, RedirectStandardInput = true });
        p.StandardInput.Write(sql);
        p.StandardInput.Close();
        p.WaitForExit();
    }

    // UploadSalesMan and UploadParty show a failure in a message box: fail the test instead of waiting on it
    static void Within(Action upload) => Assert.True(System.Threading.Tasks.Task.Run(upload).Wait(60000), "a message box is showing");

    static DataTable Rows(string sql) => MySqlHelper.ExecuteDataset(MySqlMain, sql).Tables[0];

    /// <summary>
    /// Converts the first column of each row to a string so results compare directly with string
    /// arrays.
    /// </summary>
    static string[] Column(string sql) => Rows(sql).Rows.Cast<DataRow>().Select(r => Convert.ToString(r[0])).ToArray();

    /// <summary>
    /// ORDER BY 1 sorts on the first selected column, so assertions can compare whole ordered
    /// arrays.
    /// </summary>
    static string Mine(string table, string cols) => "SELECT " + cols + " FROM " + table + " WHERE d_id = " + Dongle + " AND firm_id = " + Firm + " ORDER BY 1";

    [Fact]
    public void ProgramStartedWithFirmYearDongleUploadsAndASecondRunReplaces()
    {
        var bin = Path.Combine(dir, "bin");
        Directory.CreateDirectory(bin);
        var built = AppDomain.CurrentDomain.BaseDirectory;
        // Copies the program and its libraries, config included through the DesktopMobileSync.exe*
        // pattern, so the config can be edited without touching the build output.
        foreach (var f in Directory.GetFiles(built, "*.dll").Concat(Directory.GetFiles(built, "DesktopMobileSync.exe*")))
            File.Copy(f, Path.Combine(bin, Path.GetFileName(f)));
        var cs = new MySqlConnectionStringBuilder(MySqlMain);
        // The settings line is comma-separated: the name MobileDB, the database user, the
        // password, the server, then a URL.
        File.WriteAllText(Path.Combine(dir, "settings.txt"), string.Join(",", "MobileDB", cs.UserID, cs.Password, cs.Server, "http://127.0.0.1/"));
        var config = Path.Combine(bin, "DesktopMobileSync.exe.config");
        // Points the config's settings address at a file URI of settings.txt, so the program reads
        // the main database details from disk instead of over HTTP.
        File.WriteAllText(config, File.ReadAllText(config).Replace("http://127.0.0.1:8765/dbsettings/DbDetails.php?DBDet=MobileDB", new Uri(Path.Combine(dir, "settings.txt")).AbsoluteUri));
        for (int run = 0; run < 2; run++)
        {
            // The program is started with firm 3, year 1 and dongle 9001 as its command-line
            // arguments.
            var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(bin, "DesktopMobileSync.exe") + "\" " + Firm + " 1 " + Dongle) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            // MONO_IOMAP=all lets Mono resolve paths regardless of letter case and backslashes.
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            var p = Process.Start(psi);
            var output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
            p.WaitForExit();
            // The combined output becomes the failure message, so a crash shows why.
            Assert.True(p.ExitCode == 0, output);
            // The second run must leave the same ids as the first, which shows a rerun replaces
            // the rows instead of adding duplicates.
            Assert.Equal(new[] { "1", "2" }, Column(Mine("prodmaster", "ColID")));
            Assert.Equal(new[] { "11", "12" }, Column(Mine("ko_salesman", "ColID")));
            Assert.Equal(new[] { "101", "102" }, Column(Mine("partymaster", "ColID")));
        }
    }

    [Fact]
    public void UploadProductLeavesInactiveOutAndSendsTheSalesRateOnlyWhenAsked()
    {
        // Product 1 gets a sales rate with three decimals (Col93) and an opening stock (Col80), so
        // the row below shows both columns are carried over exactly.
        Sqlite(year, "UPDATE WaM20 SET Col93 = 12345.675, Col80 = 10000.125 WHERE Col99 = 1;");
        ClsPubs.UploadProduct(true);
        var rows = Rows(Mine("prodmaster", "ColID, ColName, ColSalRate, ColGrpName, ColOpStk, status, IsSync")).Rows;
        // Only two products arrive; the sample's inactive product is left out.
        Assert.Equal(2, rows.Count);
        Assert.Equal("Baker's Flour", rows[1]["ColName"]);
        // Col93 arrives as ColSalRate 12345.675 and Col80 as ColOpStk 10000.125. Status is 2 and
        // IsSync is 0.
        Assert.Equal(new object[] { 1, "Sugar 1kg", 12345.675m, "Grocery", 10000.125m, 2, 0 }, rows[0].ItemArray);
        ClsPubs.UploadProduct(false);
        // With false, every product's sales rate is stored as zero, read back as "0.000".
        Assert.Equal(new[] { "0.000", "0.000" }, Column(Mine("prodmaster", "ColSalRate")));
    }

    [Fact]
    public void UploadSalesManAddsOnlyThoseNotUploaded()
    {
        Within(ClsPubs.UploadSalesMan);
        // The first upload sends the two sample salesmen, sorted here by Fullname.
        Assert.Equal(new[] { "Anne D'Souza", "Ravi Kumar" }, Column(Mine("ko_salesman", "Fullname")));
        // The doubled quote stores the id O'1, so the upload must handle a quote inside a value.
        Sqlite(year, "INSERT INTO ComDB VALUES ('O''1', 'New Man', 'SMR', '9800000013');");
        Within(ClsPubs.UploadSalesMan);
        Within(ClsPubs.UploadSalesMan);
        // Two more uploads still leave three ids, so already-uploaded salesmen are not added
        // again.
        Assert.Equal(new[] { "11", "12", "O'1" }, Column(Mine("ko_salesman", "ColID")));
        // Mine sorts by the selected Username column, so OFFSET 2 picks the highest of the three
        // usernames, which must be the new man's phone number.
        Assert.Equal(new[] { "9800000013" }, Column(Mine("ko_salesman", "Username") + " LIMIT 1 OFFSET 2"));
    }

    [Fact]
    public void UploadPartyReplacesTheFirmsParties()
    {
        // Col80 of party 101 becomes its opening balance, ColOpBal 123456.78.
        Sqlite(year, "UPDATE WaM02 SET Col80 = 123456.78 WHERE Col99 = 101;");
        Within(ClsPubs.UploadParty);
        Within(ClsPubs.UploadParty);
        var rows = Rows(Mine("partymaster", "ColID, ColName, ColAddress, ColCityName, ColMobNo, ColOpBal, ColAccType")).Rows;
        // Two uploads still leave two parties, because each upload replaces the firm's rows.
        Assert.Equal(2, rows.Count);
        // The address arrives as one string, "12 Main Road Camp Pune", and the account type as PR.
        Assert.Equal(new object[] { 101, "Shree Traders", "12 Main Road Camp Pune", "Pune", "9811111111", 123456.78m, "PR" }, rows[0].ItemArray);
        Assert.Equal("O'Brien Stores", rows[1]["ColName"]);
    }

    [Fact]
    public void ConnectionTransactionsCommitOrRollBack()
    {
        var c = ClsPubs._MySqlMainDB;
        var tx = c.BeginTransaction();
        c.ExecuteNonQuery("INSERT INTO ko_salesman (ColID, d_id, firm_id) VALUES ('T1', " + Dongle + ", " + Firm + ")", tx);
        // The row is visible inside its own transaction before rollback.
        Assert.Equal(1, c.ExecuteDataTable(Mine("ko_salesman", "ColID"), "", tx).Rows.Count);
        c.RollbackTransaction(tx);
        tx = c.BeginTransaction();
        c.ExecuteNonQuery("INSERT INTO ko_salesman (ColID, d_id, firm_id) VALUES ('T2', " + Dongle + ", " + Firm + ")", tx);
        c.CommitTransaction(tx);
        // Only T2 survives: T1 was rolled back, and the constructor had emptied the table for this
        // dongle.
        Assert.Equal(new[] { "T2" }, Column(Mine("ko_salesman", "ColID")));
    }

    [Fact]
    public void RetLastCodeHandsOutEachCodeOnceAndRollsBack()
    {
        // The code table is created here with SAL at 5, because the sample year script does not
        // hold it.
        Sqlite(year, "CREATE TABLE WaF05 (Col99 TEXT, Col98 INTEGER); INSERT INTO WaF05 VALUES ('SAL', 5);");
        var y = ClsPubs._YearDB;
        // Each call returns the stored number and advances it: this returns 5 and leaves 6.
        Assert.Equal(5, y.RetLastCode("SAL"));
        var tx = y.BeginTransaction();
        // Inside the transaction the call returns 6 and advances to 7. The rollback undoes that
        // step, so the next call returns 6 again.
        Assert.Equal(6, y.RetLastCode("SAL", tx));
        y.RollbackTransaction(tx);
        Assert.Equal(6, y.RetLastCode("SAL"));
        // A code with no row throws instead of starting a number.
        Assert.ThrowsAny<Exception>(() => y.RetLastCode("PUR"));
    }

    [Fact]
    public void CommonMySqlCallsAndBulkInsert()
    {
        // Both static connection strings are set, because the calls below may use either.
        ClsCommon.s_ConnectionString = ClsCommon.p_ConnectionString = MySqlMain;
        var insert = "INSERT INTO ko_salesman (ColID, d_id, firm_id) VALUES ('C1', " + Dongle + ", " + Firm + ")";
        var tx = ClsCommon.MySqlDbInitTransaction();
        ClsCommon.ExecuteMySqlNonQuery(insert, tx);
        Assert.Equal(1, ClsCommon.ExecuteMySqlDataTable(Mine("ko_salesman", "ColID"), tx).Rows.Count);
        ClsCommon.MySqlDbRollBackTransaction(tx);
        // After the rollback the main database holds no row for this dongle.
        Assert.Equal(0, ClsCommon.ExecuteMySqlDataTable(Mine("ko_salesman", "ColID"), true).Rows.Count);
        ClsCommon.ExecuteMySqlNonQuery(insert, null, true);
        var dt = new DataTable();
        dt.Columns.Add("ColID"); dt.Columns.Add("d_id"); dt.Columns.Add("firm_id"); dt.Columns.Add("ColName");
        // The name contains a comma, which lets the stored value below show how the bulk insert
        // treats commas.
        dt.Rows.Add(7, Dongle, Firm, "Tea, green");
        ClsCommon.GetConnection();
        Assert.Equal(1, ClsCommon.InsertDataTableToDatabase(dt, "prodmaster", new[] { "ColID", "d_id", "firm_id", "ColName" }));
        // The comma was stored as a space, so "Tea, green" reads back as "Tea  green".
        Assert.Equal(new[] { "Tea  green" }, Column(Mine("prodmaster", "ColName")));
        Assert.Equal(new[] { "C1" }, Column(Mine("ko_salesman", "ColID")));
    }

    [Fact]
    public void CommonAccessCallsJoinTheTransaction()
    {
        // OleDb types are named at run time: the stand-in compiled into 006 and System.Data both define them
        var con = (System.Data.Common.DbConnection)Activator.CreateInstance(typeof(ClsCommon).Assembly.GetType("System.Data.OleDb.OleDbConnection"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + year);
        con.Open();
        // dynamic lets the calls bind at run time to the OleDb types loaded from 006's assembly.
        dynamic tx = con.BeginTransaction(), cmd = con.CreateCommand(), bad = con.CreateCommand();
        cmd.CommandText = "UPDATE WaM20 SET Col98 = 'Changed' WHERE Col99 = 1";
        bad.CommandText = "UPDATE NoSuchTable SET Col98 = 'X'";
        Assert.True(ClsCommon.ExecuteNonQuery(cmd, ClsCommon.DBTypeConn.Year, tx));
        // A failing command returns false instead of throwing, and the transaction stays usable.
        Assert.False(ClsCommon.ExecuteNonQuery(bad, ClsCommon.DBTypeConn.Year, tx));
        DataTable dt = ClsCommon.ExecuteDataTable("SELECT Col98 FROM WaM20 WHERE Col99 = 1", ClsCommon.DBTypeConn.Year, tx);
        // The read goes through the same transaction, so it sees the uncommitted change.
        Assert.Equal("Changed", dt.Rows[0][0]);
        ClsCommon.oleDbRollBackTransaction(tx);
        con.Close();
        // A separate connection sees the original name, so the rollback really undid the update.
        Assert.Equal("Sugar 1kg", ClsPubs._YearDB.ExecuteScalar("SELECT Col98 FROM WaM20 WHERE Col99 = 1"));
    }

    [Fact]
    public void GridSearchFiltersTextNumberAndDateColumns()
    {
        var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        // The culture is restored at the end of the test, but only if no assertion fails first.
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-IN");   // the program runs as an Indian user's
        var dt = new DataTable();
        dt.Columns.Add("ColName", typeof(string));
        dt.Columns.Add("ColRate", typeof(double));
        dt.Columns.Add("ColQty", typeof(int));
        dt.Columns.Add("ColDate", typeof(DateTime));
        dt.Rows.Add("Sugar", 45.5, 3, new DateTime(2024, 2, 13));
        dt.Rows.Add("Salt 3", 20.0, 7, new DateTime(2024, 3, 1));
        using (var form = new Form())
        {
            var dgv = new DataGridView { DataSource = dt };
            form.Controls.Add(dgv);
            form.Show();
            // In the format string, '<' makes a column left-aligned and '>' right-aligned; the
            // words become the header texts.
            ClsPubs.SetGridFormatString(dgv, "< Name|> Rate|> Qty|< Date");
            Assert.Equal(new[] { "Name", "Rate", "Qty", "Date" }, dgv.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText));
            Assert.Equal(DataGridViewContentAlignment.MiddleRight, dgv.Columns[1].DefaultCellStyle.Alignment);
            // The search filters the table's DefaultView, which is what this helper reads.
            Func<string[]> shown = () => dt.DefaultView.Cast<DataRowView>().Select(r => (string)r["ColName"]).ToArray();
            var s = ClsCommon.SearchRecordInGrid(dgv, new KeyPressEventArgs('s'), "");
            // The typed text accumulates key by key: 's' then 'u' gives "su", and only Sugar
            // matches it.
            s = ClsCommon.SearchRecordInGrid(dgv, new KeyPressEventArgs('u'), s);
            Assert.Equal(new[] { "Sugar" }, shown());
            // Backspace drops the last character, giving "s", which matches both rows again.
            Assert.Equal("s", ClsCommon.SearchRecordInGrid(dgv, new KeyPressEventArgs('\b'), s));
            Assert.Equal(new[] { "Sugar", "Salt 3" }, shown());
            // "3" keeps both rows: Salt 3 matches by name and Sugar by its quantity 3.
            ClsCommon.SearchInGrid(dgv, "3");
            Assert.Equal(new[] { "Sugar", "Salt 3" }, shown());
            // "45.5" matches only Sugar's rate.
            ClsCommon.SearchInGrid(dgv, "45.5");
            Assert.Equal(new[] { "Sugar" }, shown());
            // Under en-IN, 01/03/2024 is read day first as 1 March, which matches Salt 3's date.
            // The text is returned unchanged.
            Assert.Equal("01/03/2024", ClsCommon.SearchInGrid(dgv, "01/03/2024"));
            Assert.Equal(new[] { "Salt 3" }, shown());
            // Empty text clears the filter and shows every row.
            Assert.Equal("", ClsCommon.SearchInGrid(dgv, ""));
            Assert.Equal(2, shown().Length);
        }
        System.Threading.Thread.CurrentThread.CurrentCulture = culture;
    }
}
