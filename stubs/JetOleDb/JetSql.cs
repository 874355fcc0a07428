// Stands in for the Jet SQL dialect of the Jet/ACE OLE DB engine: translates only what the
// program sends into SQLite SQL. "&" concatenates through JetConcat (Null reads as ""), "+" beside
// a string literal through ||; Val, Format, Left, Mid, Len, CDate and one-argument IsNull become
// the functions registered in JetFunctions (SQLite takes LEFT as a keyword); @@Identity is
// last_insert_rowid(); each "?" or "@name" parameter becomes a numbered SQLite parameter.
// Literals and [names] pass unchanged.
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace System.Data.OleDb
{
    internal static class JetSql
    {
        private static readonly Dictionary<string, string> Functions = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "Val", "JetVal" }, { "Format", "JetFormat" }, { "Left", "JetLeft" }, { "Mid", "JetMid" },
            { "Len", "JetLen" }, { "CDate", "JetCDate" }, { "IsNull", "JetIsNull" }
        };

        internal static string Placeholder(int index) { return "@jet" + index; }

        // placeholders gets, for each parameter place in order, "?" or the name written there.
        internal static string Translate(string sql, List<string> placeholders)
        {
            int i = 0;
            return Sequence(sql, ref i, placeholders, false);
        }

        // The text up to its end or, when nested, up to and without the closing parenthesis.
        private static string Sequence(string sql, ref int i, List<string> placeholders, bool nested)
        {
            var pieces = new List<string>();
            bool afterString = false;
            while (i < sql.Length)
            {
                char c = sql[i];
                if (nested && c == ')') { i++; break; }
                if (char.IsWhiteSpace(c)) { pieces.Add(c.ToString()); i++; continue; }
                if (c == '&')
                {
                    // Jet's & takes Null as "" (Null only when both are): JetConcat on the units beside it.
                    while (pieces.Count > 0 && pieces[pieces.Count - 1].Trim() == "") pieces.RemoveAt(pieces.Count - 1);
                    string left = pieces.Count > 0 ? pieces[pieces.Count - 1] : "NULL";
                    if (pieces.Count > 0) pieces.RemoveAt(pieces.Count - 1);
                    for (i++; i < sql.Length && char.IsWhiteSpace(sql[i]); i++) { }
                    string right = i < sql.Length ? Unit(sql, ref i, placeholders) : null;
                    pieces.Add("JetConcat(" + left + ", " + (right ?? "NULL") + ")");
                    afterString = false;
                    continue;
                }
                if (c == '+' && (afterString || NextChar(sql, i + 1) == '\''))
                {
                    pieces.Add("||");
                    i++;
                    continue;
                }
                string unit = Unit(sql, ref i, placeholders);
                if (unit == null) { unit = c.ToString(); i++; }
                pieces.Add(unit);
                afterString = c == '\'';
            }
            return string.Concat(pieces);
        }

        // One operand at i: a literal, [name], number, parameter, (group), name or name.name, or a
        // function call; null at an operator.
        private static string Unit(string sql, ref int i, List<string> placeholders)
        {
            char c = sql[i];
            int start = i;
            if (c == '(')
            {
                i++;
                return "(" + Sequence(sql, ref i, placeholders, true) + ")";
            }
            if (c == '?')
            {
                i++;
                placeholders.Add("?");
                return Placeholder(placeholders.Count - 1);
            }
            if (c == '@')
            {
                for (i++; i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '@'); i++) { }
                string word = sql.Substring(start, i - start);
                if (word.Equals("@@Identity", StringComparison.OrdinalIgnoreCase)) return "last_insert_rowid()";
                placeholders.Add(word);
                return Placeholder(placeholders.Count - 1);
            }
            if (char.IsDigit(c) || (c == '.' && i + 1 < sql.Length && char.IsDigit(sql[i + 1])))
            {
                for (i++; i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '.'); i++) { }
                return sql.Substring(start, i - start);
            }
            if (c != '\'' && c != '[' && !char.IsLetter(c) && c != '_') return null;

            // A literal, or a name with its qualifiers (T51.Col99, [a].[b]).
            do
            {
                if (sql[i] == '.') i++;
                if (i < sql.Length && (sql[i] == '\'' || sql[i] == '['))
                {
                    char end = sql[i] == '[' ? ']' : '\'';
                    for (i++; i < sql.Length; i++)
                    {
                        if (sql[i] != end) continue;
                        if (end == '\'' && i + 1 < sql.Length && sql[i + 1] == '\'') { i++; continue; }
                        break;
                    }
                    i = Math.Min(i + 1, sql.Length);
                    if (c == '\'') return sql.Substring(start, i - start);
                }
                else
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_')) i++;
            } while (i + 1 < sql.Length && sql[i] == '.' && (char.IsLetter(sql[i + 1]) || sql[i + 1] == '[' || sql[i + 1] == '_'));
            string name = sql.Substring(start, i - start);
            if (NextChar(sql, i) != '(') return name;

            // A call: Jet's functions under their registered names, the arguments translated.
            int open = sql.IndexOf('(', i);
            string function;
            string call = (Functions.TryGetValue(name, out function) ? function : name) + sql.Substring(i, open - i) + "(";
            i = open + 1;
            return call + Sequence(sql, ref i, placeholders, true) + ")";
        }
        private static char NextChar(string sql, int i)
        {
            while (i < sql.Length && char.IsWhiteSpace(sql[i])) i++;
            return i < sql.Length ? sql[i] : '\0';
        }

        private static readonly Regex Insert = new Regex(@"^\s*INSERT\s+INTO\s+(\[[^\]]+\]|[^\s(]+)\s*\((.*?)\)\s*VALUES\s*\((.*)\)\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex Update = new Regex(@"^\s*UPDATE\s+(\[[^\]]+\]|\S+)\s+SET\s+(.*?)(\s+WHERE\s.*)?$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        // For an INSERT ... VALUES or UPDATE ... SET of the translated text: the table, and for
        // each parameter that is a whole value the column it fills (else null).
        internal static string[] Targets(string text, int count, out string table)
        {
            var columns = new string[count];
            table = null;
            Match m = Insert.Match(text);
            var pairs = new List<string[]>();
            if (m.Success)
            {
                List<string> names = Split(m.Groups[2].Value), values = Split(m.Groups[3].Value);
                for (int i = 0; i < names.Count && i < values.Count; i++) pairs.Add(new[] { names[i], values[i] });
            }
            else if ((m = Update.Match(text)).Success)
            {
                foreach (string assignment in Split(m.Groups[2].Value))
                {
                    int eq = assignment.IndexOf('=');
                    if (eq > 0) pairs.Add(new[] { assignment.Substring(0, eq), assignment.Substring(eq + 1) });
                }
            }
            if (m.Success) table = m.Groups[1].Value.Trim('[', ']');
            foreach (string[] pair in pairs)
            {
                string value = pair[1].Trim();
                for (int i = 0; i < count; i++)
                    if (value == Placeholder(i)) columns[i] = pair[0].Trim().Trim('[', ']');
            }
            return columns;
        }

        // Splits a list at the commas outside brackets, parentheses and literals.
        private static List<string> Split(string list)
        {
            var parts = new List<string>();
            int depth = 0, start = 0;
            char quote = '\0';
            for (int i = 0; i < list.Length; i++)
            {
                char c = list[i];
                if (quote != '\0') { if (c == quote) quote = '\0'; }
                else if (c == '\'') quote = '\'';
                else if (c == '[') quote = ']';
                else if (c == '(') depth++;
                else if (c == ')') depth--;
                else if (c == ',' && depth == 0) { parts.Add(list.Substring(start, i - start)); start = i + 1; }
            }
            parts.Add(list.Substring(start));
            return parts;
        }
    }
}
