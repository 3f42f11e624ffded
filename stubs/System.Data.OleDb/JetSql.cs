// Stand-in for the Jet 4.0 engine (Microsoft.Jet.OLEDB.4.0): the Jet SQL the program sends is
// rewritten into SQLite SQL when a command runs; the program's SQL text stays as written.
namespace System.Data.OleDb
{
    using System.Collections.Generic;
    using System.Globalization;
    using System.Text.RegularExpressions;

    internal static class JetSql
    {
        // Quoted literals are set aside first, so nothing inside them is rewritten.
        private static readonly Regex Quoted = new Regex("'(?:[^']|'')*'|\"(?:[^\"]|\"\")*\"");
        private static readonly Regex Hidden = new Regex("\u0001(\\d+)\u0001");
        // #yyyy/MM/dd HH:mm:ss#, with whatever separators the current culture gave '/' and ':'.
        private static readonly Regex DateLiteral = new Regex(@"#\s*(\d{4})[^\d#]+(\d{1,2})[^\d#]+(\d{1,2})(?:[^\d#]+(\d{1,2})[^\d#]+(\d{1,2})(?:[^\d#]+(\d{1,2}))?)?\s*#");
        private static readonly Regex Now = new Regex(@"\bNOW\s*\(\s*\)", RegexOptions.IgnoreCase);
        private static readonly Regex IsNull = new Regex(@"\bISNULL\s*\(", RegexOptions.IgnoreCase);
        private static readonly Regex Alias = new Regex(@"(\S+)\s+AS\s+\[?(\w+)\]?", RegexOptions.IgnoreCase);
        private static readonly Regex SingleTable = new Regex(@"^\s*\[?(\w+)\]?(?:\s+AS\s+\[?(\w+)\]?)?\s*(?:(?:WHERE|GROUP|HAVING)\b.*)?$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex OrderItem = new Regex(@"^(\s*)\[?(\w+)\]?(\s+(?:ASC|DESC))?(\s*)$", RegexOptions.IgnoreCase);

        /// <summary>Returns the SQLite text; each '?' becomes @p0, @p1, ... in order.</summary>
        public static string ToSqlite(string sql, out int marks)
        {
            var literals = new List<string>();
            string s = Quoted.Replace(sql ?? "", m => { literals.Add(m.Value); return "\u0001" + (literals.Count - 1) + "\u0001"; });

            s = DateLiteral.Replace(s, m => string.Format(CultureInfo.InvariantCulture, "'{0}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}'",
                Num(m, 1), Num(m, 2), Num(m, 3), Num(m, 4), Num(m, 5), Num(m, 6)));
            s = Now.Replace(s, "datetime('now','localtime')");
            // Jet's IsNull(x) is a function; in SQLite ISNULL is a postfix operator.
            for (Match m = IsNull.Match(s); m.Success; m = IsNull.Match(s))
            {
                int open = m.Index + m.Length, close = open;
                for (int depth = 1; depth > 0; close++)
                {
                    if (s[close] == '(') depth++;
                    else if (s[close] == ')') depth--;
                }
                s = s.Substring(0, m.Index) + "(" + s.Substring(open, close - 1 - open) + " IS NULL)" + s.Substring(close);
            }
            s = OrderByColumns(s);
            int n = 0;
            s = Regex.Replace(s, @"\?", m => "@p" + (n++));
            marks = n;

            return Hidden.Replace(s, m => literals[int.Parse(m.Groups[1].Value)]);
        }

        private static int Num(Match m, int group)
        {
            return m.Groups[group].Success ? int.Parse(m.Groups[group].Value) : 0;
        }

        // Jet resolves an ORDER BY name against the FROM table first, so "VALUE10 AS OUT_ORDER
        // ... ORDER BY OUT_ORDER" sorts by the column OUT_ORDER; SQLite would take the alias.
        // Such names get the table in front (single-table FROM only).
        private static string OrderByColumns(string s)
        {
            int select = TopLevel(s, "SELECT", 0);
            int from = TopLevel(s, "FROM", select);
            int order = TopLevel(s, @"ORDER\s+BY", from);
            if (order < 0) return s;
            Match table = SingleTable.Match(s.Substring(from + 4, order - from - 4));
            if (!table.Success) return s;
            string qualifier = table.Groups[2].Success ? table.Groups[2].Value : table.Groups[1].Value;

            var aliases = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (Match a in Alias.Matches(s.Substring(select, from - select)))
            {
                if (!string.Equals(Regex.Replace(a.Groups[1].Value, @"^.*\.|[\[\]]", ""), a.Groups[2].Value, StringComparison.OrdinalIgnoreCase))
                    aliases.Add(a.Groups[2].Value);
            }
            int list = s.IndexOf("BY", order, StringComparison.OrdinalIgnoreCase) + 2;
            string[] items = s.Substring(list).Split(',');
            for (int i = 0; i < items.Length; i++)
            {
                Match item = OrderItem.Match(items[i]);
                if (item.Success && aliases.Contains(item.Groups[2].Value))
                    items[i] = item.Groups[1].Value + qualifier + "." + item.Groups[2].Value + item.Groups[3].Value + item.Groups[4].Value;
            }
            return s.Substring(0, list) + string.Join(",", items);
        }

        // Position of the first keyword at parenthesis depth 0 from start, or -1.
        private static int TopLevel(string s, string keyword, int start)
        {
            if (start < 0) return -1;
            foreach (Match m in Regex.Matches(s, @"\b" + keyword + @"\b", RegexOptions.IgnoreCase))
            {
                int depth = 0;
                for (int i = 0; i < m.Index; i++)
                {
                    if (s[i] == '(') depth++;
                    else if (s[i] == ')') depth--;
                }
                if (m.Index >= start && depth == 0) return m.Index;
            }
            return -1;
        }
    }
}
