/*
 * Checks two parts of ExportJSON. JsonToTable.SaveJson flattens a b2b JSON of counterparties,
 * invoices and items into a string grid. RecordsetBridge converts between DataTable and ADODB
 * Recordset in both directions. Write puts a JSON string into a temp file, because SaveJson takes
 * a path. Itm and Inv build item and invoice fragments with fixed fields, so a test states only
 * the numbers it checks.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using ADODB;
using ExportJSON;
using Xunit;

public class ExportJsonTests
{
    static string Write(string json)
    {
        string path = Path.GetTempFileName();
        File.WriteAllText(path, json);
        return path;
    }

    static string Itm(string rt, string tx, string i, string c, string s, string cs)
    {
        // Numbers are inserted unquoted, so they stay JSON numbers exactly as written.
        return "{\"num\":1,\"itm_det\":{\"rt\":" + rt + ",\"txval\":" + tx + ",\"iamt\":" + i + ",\"camt\":" + c + ",\"samt\":" + s + ",\"csamt\":" + cs + "}}";
    }

    static string Inv(string no, string val, string itms)
    {
        // Date, place of supply, reverse-charge flag and invoice type are fixed, so every row
        // repeats "01-03-2019", "27", "N" and "R".
        return "{\"inum\":\"" + no + "\",\"idt\":\"01-03-2019\",\"val\":" + val + ",\"pos\":\"27\",\"rchrg\":\"N\",\"inv_typ\":\"R\",\"itms\":[" + itms + "]}";
    }

    [Fact]
    public void SaveJsonGivesOneRowPerItemWithTaxesInTheirColumns()
    {
        // Counterparty 27AAA has invoice A1 with two items and A2 with one; 29BBB has B1 with one.
        // That gives 4 items and so 4 rows.
        string json = "{\"b2b\":[{\"ctin\":\"27AAA\",\"inv\":[" + Inv("A1", "1180", Itm("18", "1000", "0", "90", "91", "0") + "," + Itm("5", "200", "0", "5", "5", "0")) + "," + Inv("A2", "1180", Itm("12", "100", "0", "6", "6", "0")) + "]},"
            + "{\"ctin\":\"29BBB\",\"inv\":[" + Inv("B1", "1234567.89", Itm("0.25", "1046243.97", "188323.92", "0", "0", "7")) + "]}]}";
        string[,] grid = new JsonToTable().SaveJson(Write(json));
        Assert.Equal(4, grid.GetLength(0));
        // There are 13 columns: ctin, inum, idt, val, pos, rchrg, inv_typ, then rt, txval, iamt,
        // camt, samt and csamt.
        Assert.Equal(13, grid.GetLength(1));
        Assert.Equal(new[] { "27AAA", "A1", "01-03-2019", "1180", "27", "N", "R", "18", "1000", "0", "90", "91", "0" },
            Enumerable.Range(0, 13).Select(j => grid[0, j]));
        // Row 3 is B1's item. Its values such as 1234567.89 and 0.25 come back as text exactly as
        // written, with no rounding.
        Assert.Equal(new[] { "29BBB", "B1", "1234567.89", "0.25", "1046243.97", "188323.92", "0", "0", "7" },
            new[] { 0, 1, 3, 7, 8, 9, 10, 11, 12 }.Select(j => grid[3, j]));
    }

    [Theory]
    [InlineData("")]
    [InlineData("missing")]
    [InlineData("{\"b2b\":[{\"ctin\":\"27AAA\"}]}")]
    public void SaveJsonGivesNullForNoPathOrAFileItCannotRead(string json)
    {
        // The three cases are an empty path, a file that does not exist, and a counterparty with
        // no inv array; each must give null.
        string path = json == "" ? "" : json == "missing" ? Path.Combine(Path.GetTempPath(), "no-such-gstr2a.json") : Write(json);
        Assert.Null(new JsonToTable().SaveJson(path));
    }

    static DataTable Parties()
    {
        DataTable t = new DataTable();
        t.Columns.Add("Id", typeof(int));
        t.Columns.Add("Name", typeof(string));
        t.Rows.Add(1, "Asha");
        t.Rows.Add(2, "Ravi");
        t.Rows.Add(3, "Meena");
        return t;
    }

    [Fact]
    public void DataTableBecomesACommittedRecordsetOnItsFirstRecord()
    {
        Recordset rs = RecordsetBridge.ConvertDataTableToRecordset(Parties());
        // Three rows become three records, with int mapped to adInteger and string to adVarWChar.
        Assert.Equal(3, rs.RecordCount);
        Assert.Equal(DataTypeEnum.adInteger, rs.Fields["Id"].Type);
        Assert.Equal(DataTypeEnum.adVarWChar, rs.Fields["Name"].Type);
        // The recordset is positioned on its first record, Id 1.
        Assert.Equal(1, rs.Fields["Id"].Value);
        for (int i = 0; i < 3; rs.MoveNext(), i++)
            Assert.Equal((int)RecordStatusEnum.adRecUnmodified, rs.Status);
        Assert.True(rs.EOF);
        // An empty table gives a recordset that is already at EOF.
        Assert.True(RecordsetBridge.ConvertDataTableToRecordset(new DataTable()).EOF);
    }

    [Fact]
    public void TypeMapGoesBothWays()
    {
        // These sixteen types must each map to an ADO type and back to the same CLR type.
        Type[] same = { typeof(bool), typeof(byte), typeof(char), typeof(DateTime), typeof(decimal), typeof(double), typeof(short),
            typeof(int), typeof(long), typeof(sbyte), typeof(float), typeof(string), typeof(ushort), typeof(uint), typeof(ulong), typeof(Guid) };
        DataTable t = new DataTable();
        foreach (Type type in same)
            t.Columns.Add(type.Name, type);
        // A string longer than the normal limit maps to adLongVarWChar instead of adVarWChar.
        t.Columns.Add("Long", typeof(string)).MaxLength = 5000;
        // TimeSpan maps to adBigInt but is not in the round-trip list, because it comes back as a
        // different type.
        t.Columns.Add("Span", typeof(TimeSpan));
        Recordset rs = RecordsetBridge.CreateRecordsetSkeletonFromDataTable(t);
        foreach (Type type in same)
            Assert.Equal(type, RecordsetBridge.GetCLRTypeFromADODBField(rs.Fields[type.Name]));
        Assert.Equal(DataTypeEnum.adVarWChar, rs.Fields["String"].Type);
        Assert.Equal(DataTypeEnum.adLongVarWChar, rs.Fields["Long"].Type);
        Assert.Equal(DataTypeEnum.adBigInt, rs.Fields["Span"].Type);
    }

    [Fact]
    public void RecordsetBecomesATableWithEachRowStateAndItsKey()
    {
        Recordset rs = RecordsetBridge.ConvertDataTableToRecordset(Parties());
        // The base table name and key flag are set through field properties, and the conversion
        // reads them back as the table name and primary key.
        rs.Fields[0].Properties["BASETABLENAME"].Value = "Party";
        rs.Fields["Id"].Properties["KEYCOLUMN"].Value = true;
        // The edits leave record 2 modified, record 3 deleted and record 4 added, all without
        // Update, so each keeps a pending state.
        rs.MoveNext();
        rs.Fields["Name"].Value = "Ravi K";
        rs.MoveNext();
        rs.Delete();
        rs.AddNew(Missing.Value, Missing.Value);
        rs.Fields["Id"].Value = 4;
        rs.Fields["Name"].Value = "Kiran";

        DataTable t = RecordsetBridge.ConvertRecordsetToDataTable(rs);
        Assert.Equal("Party", t.TableName);
        Assert.Equal(new[] { "Id" }, t.PrimaryKey.Select(c => c.ColumnName));
        // Deleted rows throw on their Current version, so their Id is read from the Original
        // version for sorting.
        DataRow[] rows = t.Rows.Cast<DataRow>().OrderBy(r => r["Id", r.RowState == DataRowState.Deleted ? DataRowVersion.Original : DataRowVersion.Current]).ToArray();
        Assert.Equal(new[] { DataRowState.Unchanged, DataRowState.Modified, DataRowState.Deleted, DataRowState.Added }, rows.Select(r => r.RowState).ToArray());
        // The modified row keeps "Ravi" as its original and "Ravi K" as its current value.
        Assert.Equal("Ravi", rows[1]["Name", DataRowVersion.Original]);
        Assert.Equal("Ravi K", rows[1]["Name"]);
        Assert.Equal("Meena", rows[2]["Name", DataRowVersion.Original]);
        Assert.Equal("Kiran", rows[3]["Name"]);
    }
}
