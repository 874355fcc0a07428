// Stands in for the Jet/ACE engine's Excel driver: reads every sheet of an .xls or .xlsx workbook
// through NPOI into a SQLite table named as Jet names sheets (Sheet1$, or 'My Sheet$' where the
// name holds other characters). With HDR=Yes the first row gives the column names (F1, F2, ...
// where blank, "." as "#"). Like Jet, a column's type is guessed from its first 8 values: all
// numbers DOUBLE, all dates DATETIME, all logical BIT, else TEXT (numbers and dates then as text);
// a value that does not fit a guessed number, date or logical column reads as Null.
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;
using NPOI.SS.UserModel;

namespace System.Data.OleDb
{
    internal static class JetExcel
    {
        private const int TypeGuessRows = 8;

        internal static void Load(SqliteConnection connection, string path, bool header)
        {
            IWorkbook workbook;
            try
            {
                using (var file = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    workbook = WorkbookFactory.Create(file);
            }
            catch (Exception ex) when (!(ex is IOException))
            {
                throw new JetException("External table is not in the expected format.");
            }
            using (SqliteTransaction transaction = connection.BeginTransaction())
            {
                for (int s = 0; s < workbook.NumberOfSheets; s++)
                    LoadSheet(connection, workbook.GetSheetAt(s), header);
                transaction.Commit();
            }
        }

        private static void LoadSheet(SqliteConnection connection, ISheet sheet, bool header)
        {
            // The used range: rows from the first to the last, columns from the first used to the last.
            int firstColumn = int.MaxValue, lastColumn = 0;
            for (int r = sheet.FirstRowNum; r <= sheet.LastRowNum; r++)
            {
                IRow row = sheet.GetRow(r);
                if (row == null || row.FirstCellNum < 0) continue;
                firstColumn = Math.Min(firstColumn, row.FirstCellNum);
                lastColumn = Math.Max(lastColumn, row.LastCellNum);
            }
            var rows = new List<object[]>();
            for (int r = sheet.FirstRowNum; r <= sheet.LastRowNum && lastColumn > firstColumn; r++)
            {
                IRow row = sheet.GetRow(r);
                var values = new object[lastColumn - firstColumn];
                for (int c = 0; c < values.Length && row != null; c++) values[c] = CellValue(row.GetCell(c + firstColumn));
                rows.Add(values);
            }

            int count = Math.Max(1, lastColumn - firstColumn);
            var names = new List<string>();
            for (int c = 0; c < count; c++)
            {
                string name = header && rows.Count > 0 && c < rows[0].Length && rows[0][c] != null ? Text(rows[0][c]).Trim().Replace('.', '#') : "";
                if (name == "") name = "F" + (c + 1);
                string unique = name;
                for (int n = 1; names.Contains(unique, StringComparer.OrdinalIgnoreCase); n++) unique = name + n;
                names.Add(unique);
            }
            if (header && rows.Count > 0) rows.RemoveAt(0);

            var types = new string[count];
            for (int c = 0; c < count; c++)
            {
                var guess = rows.Take(TypeGuessRows).Select(v => c < v.Length ? v[c] : null).Where(v => v != null).Select(v => v.GetType()).Distinct().ToList();
                types[c] = guess.Count != 1 ? "TEXT" : guess[0] == typeof(double) ? "DOUBLE" : guess[0] == typeof(DateTime) ? "DATETIME" : guess[0] == typeof(bool) ? "BIT" : "TEXT";
            }

            string table = Quote(Regex.IsMatch(sheet.SheetName, "^[A-Za-z0-9_]+$") ? sheet.SheetName + "$" : "'" + sheet.SheetName.Replace("'", "''") + "$'");
            using (var create = new SqliteCommand("CREATE TABLE " + table + " (" + string.Join(", ", names.Select((n, c) => Quote(n) + " " + types[c])) + ")", connection))
                create.ExecuteNonQuery();
            using (var insert = new SqliteCommand("INSERT INTO " + table + " VALUES (" + string.Join(", ", names.Select((n, c) => "@c" + c)) + ")", connection))
            {
                for (int c = 0; c < count; c++) insert.Parameters.Add(new SqliteParameter("@c" + c, DBNull.Value));
                foreach (object[] values in rows)
                {
                    for (int c = 0; c < count; c++) insert.Parameters[c].Value = Fit(c < values.Length ? values[c] : null, types[c]);
                    insert.ExecuteNonQuery();
                }
            }
        }

        // A cell's value: null, double, DateTime (date-formatted numbers), bool or string.
        private static object CellValue(ICell cell)
        {
            if (cell == null) return null;
            CellType type = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
            switch (type)
            {
                case CellType.Numeric:
                    if (DateUtil.IsCellDateFormatted(cell)) return DateTime.FromOADate(cell.NumericCellValue);
                    return cell.NumericCellValue;
                case CellType.String:
                    string text = cell.StringCellValue;
                    return string.IsNullOrEmpty(text) ? null : text;
                case CellType.Boolean:
                    return cell.BooleanCellValue;
                default:
                    return null;
            }
        }

        private static object Fit(object value, string type)
        {
            if (value == null) return DBNull.Value;
            switch (type)
            {
                case "DOUBLE": return value is double ? value : DBNull.Value;
                case "DATETIME": return value is DateTime ? JetDate.ToText((DateTime)value) : (object)DBNull.Value;
                case "BIT": return value is bool ? value : DBNull.Value;
                default: return Text(value);
            }
        }

        private static string Text(object value)
        {
            if (value is bool) return (bool)value ? "TRUE" : "FALSE";
            if (value is DateTime) return ((DateTime)value).TimeOfDay == TimeSpan.Zero ? ((DateTime)value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : JetDate.ToText((DateTime)value);
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        private static string Quote(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }
    }
}
