// Stands in for the Jet expression service's functions and & operator that the program's SQL
// uses (Val, Format, Left, Mid, Len, CDate, one-argument IsNull), as SQLite functions under the
// names JetSql gives them. A Null argument gives Null.
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class JetFunctions
    {
        internal static void Register()
        {
            foreach (Type type in new[] { typeof(JetConcat), typeof(JetVal), typeof(JetFormat), typeof(JetLeft), typeof(JetMid), typeof(JetLen), typeof(JetCDate), typeof(JetIsNull) })
                SqliteFunction.RegisterFunction(type);
        }

        internal static bool IsNull(object value) { return value == null || value is DBNull; }

        // A value as Jet turns it into text.
        internal static string Text(object value)
        {
            // A date becomes fixed yyyy-MM-dd HH:mm:ss text here, whereas Jet turns a date into
            // text in the system's regional short date form.
            if (value is DateTime) return JetDate.ToText((DateTime)value);
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        private static readonly Regex Number = new Regex(@"^[+-]?(\d+\.?\d*|\.\d+)([ED][+-]?\d+)?", RegexOptions.IgnoreCase);

        // Val: the number at the start of the text, blanks skipped; 0 if none.
        internal static double Val(string text)
        {
            string s = Regex.Replace(text, @"[ \t\r\n]", "");
            if (s.StartsWith("&H", StringComparison.OrdinalIgnoreCase) || s.StartsWith("&O", StringComparison.OrdinalIgnoreCase))
            {
                Match digits = Regex.Match(s.Substring(2), s[1] == 'H' || s[1] == 'h' ? "^[0-9A-Fa-f]+" : "^[0-7]+");
                return digits.Success ? Convert.ToInt64(digits.Value, s[1] == 'H' || s[1] == 'h' ? 16 : 8) : 0;
            }
            Match m = Number.Match(s);
            return m.Success ? double.Parse(m.Value.Replace('D', 'E').Replace('d', 'E'), NumberStyles.Float, CultureInfo.InvariantCulture) : 0;
        }

        // Format(value, style): a date style (d, m, y, h, n, s) on a date, else a number style on a
        // number, else the value as text.
        internal static string Format(object value, string style)
        {
            DateTime date;
            double number;
            bool dateStyle = Regex.IsMatch(style, "[dmyhns]", RegexOptions.IgnoreCase) && !Regex.IsMatch(style, "[0#]");
            if (dateStyle && JetDate.TryParse(value, out date)) return date.ToString(DateStyle(style), CultureInfo.InvariantCulture);
            // The number style goes to .NET's numeric formatting, so VBA's named styles (Percent,
            // Fixed, Currency) do not get their VBA meaning here.
            if (!dateStyle && double.TryParse(Text(value), NumberStyles.Float, CultureInfo.InvariantCulture, out number)) return number.ToString(style, CultureInfo.InvariantCulture);
            return Text(value);
        }

        // A VBA date style as a .NET one: m after h is minutes, n is minutes, other text literal.
        private static string DateStyle(string style)
        {
            var sb = new StringBuilder();
            bool afterHour = false;
            for (int i = 0; i < style.Length;)
            {
                char c = char.ToLowerInvariant(style[i]);
                int run = 1;
                while (i + run < style.Length && char.ToLowerInvariant(style[i + run]) == c) run++;
                i += run;
                switch (c)
                {
                    case 'd': sb.Append('d', Math.Min(run, 4)); break;
                    case 'y': sb.Append(run <= 2 ? "yy" : "yyyy"); break;
                    case 'm': if (afterHour && run <= 2) sb.Append('m', run); else sb.Append('M', Math.Min(run, 4)); break;
                    case 'n': sb.Append('m', Math.Min(run, 2)); break;
                    case 'h': sb.Append('H', Math.Min(run, 2)); break;
                    case 's': sb.Append('s', Math.Min(run, 2)); break;
                    default:
                        for (int k = 0; k < run; k++) sb.Append(char.IsLetter(c) || c == '\\' || c == '%' || c == '"' ? "\\" + c : c.ToString());
                        break;
                }
                if ("dmynhs".IndexOf(c) >= 0) afterHour = c == 'h';
            }
            return sb.ToString();
        }
    }

    // a & b: Null only when both are.
    [SqliteFunction(Name = "JetConcat", Arguments = 2, FuncType = FunctionType.Scalar)]
    internal sealed class JetConcat : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (JetFunctions.IsNull(args[0]) && JetFunctions.IsNull(args[1])) return null;
            return JetFunctions.Text(args[0]) + JetFunctions.Text(args[1]);
        }
    }

    [SqliteFunction(Name = "JetVal", Arguments = 1, FuncType = FunctionType.Scalar)]
    internal sealed class JetVal : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (JetFunctions.IsNull(args[0])) return null;
            return args[0] is string ? JetFunctions.Val((string)args[0]) : Convert.ToDouble(args[0], CultureInfo.InvariantCulture);
        }
    }

    [SqliteFunction(Name = "JetFormat", Arguments = 2, FuncType = FunctionType.Scalar)]
    internal sealed class JetFormat : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (JetFunctions.IsNull(args[0])) return null;
            return JetFunctions.IsNull(args[1]) ? JetFunctions.Text(args[0]) : JetFunctions.Format(args[0], JetFunctions.Text(args[1]));
        }
    }

    [SqliteFunction(Name = "JetLeft", Arguments = 2, FuncType = FunctionType.Scalar)]
    internal sealed class JetLeft : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (JetFunctions.IsNull(args[0]) || JetFunctions.IsNull(args[1])) return null;
            string text = JetFunctions.Text(args[0]);
            // A negative length gives "" here, where VBA's Left raises an invalid procedure call
            // error.
            return text.Substring(0, (int)Math.Max(0, Math.Min(text.Length, Convert.ToInt64(args[1]))));
        }
    }

    // Mid(text, start[, length]), start counted from 1.
    [SqliteFunction(Name = "JetMid", Arguments = -1, FuncType = FunctionType.Scalar)]
    internal sealed class JetMid : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args.Length < 2 || JetFunctions.IsNull(args[0]) || JetFunctions.IsNull(args[1])) return null;
            string text = JetFunctions.Text(args[0]);
            // A start below 1 reads as 1 and a negative length as 0 here, where VBA's Mid raises
            // an invalid procedure call error for either.
            int start = (int)Math.Min(text.Length, Math.Max(0, Convert.ToInt64(args[1]) - 1));
            if (args.Length < 3) return text.Substring(start);
            if (JetFunctions.IsNull(args[2])) return null;
            return text.Substring(start, (int)Math.Max(0, Math.Min(text.Length - start, Convert.ToInt64(args[2]))));
        }
    }

    [SqliteFunction(Name = "JetLen", Arguments = 1, FuncType = FunctionType.Scalar)]
    internal sealed class JetLen : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            return JetFunctions.IsNull(args[0]) ? null : (object)(long)JetFunctions.Text(args[0]).Length;
        }
    }

    // CDate: the date as sortable text (yyyy-MM-dd HH:mm:ss); Null if it is no date.
    [SqliteFunction(Name = "JetCDate", Arguments = 1, FuncType = FunctionType.Scalar)]
    internal sealed class JetCDate : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            DateTime date;
            // Text that is no date gives Null here, where Jet's CDate raises a type mismatch, and
            // the result is text rather than a Date value.
            return JetDate.TryParse(args[0], out date) ? JetDate.ToText(date) : null;
        }
    }

    // IsNull: True (-1) or False (0).
    [SqliteFunction(Name = "JetIsNull", Arguments = 1, FuncType = FunctionType.Scalar)]
    internal sealed class JetIsNull : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            return JetFunctions.IsNull(args[0]) ? -1L : 0L;
        }
    }

    // Dates as the stand-in stores them (text, yyyy-MM-dd HH:mm:ss) and reads them: that form, or
    // text in the program's day-first order (dd/MM/yyyy, its _DateFormat), else the current
    // culture's; a number is an OLE Automation date, as in Jet.
    internal static class JetDate
    {
        private static readonly string[] Formats =
        {
            "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF",
            "d/M/yyyy", "d/M/yyyy H:mm", "d/M/yyyy H:mm:ss", "d-M-yyyy", "d-M-yyyy H:mm:ss", "d.M.yyyy", "d-MMM-yyyy", "d MMM yyyy"
        };

        internal static string ToText(DateTime date) { return date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture); }

        internal static bool IsDateType(string declaredType)
        {
            string type = declaredType.ToUpperInvariant();
            return type.StartsWith("DATE") || type.StartsWith("TIME") || type.StartsWith("SMALLDATE");
        }

        internal static bool TryParse(object value, out DateTime date)
        {
            date = DateTime.MinValue;
            if (JetFunctions.IsNull(value)) return false;
            if (value is DateTime) { date = (DateTime)value; return true; }
            if (value is double || value is long || value is int)
            {
                double oa = Convert.ToDouble(value, CultureInfo.InvariantCulture);
                if (oa < -657435 || oa > 2958465) return false;
                date = DateTime.FromOADate(oa);
                return true;
            }
            string text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim();
            return DateTime.TryParseExact(text, Formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out date)
                || DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out date);
        }
    }
}
