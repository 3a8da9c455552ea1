// Stand-in for SQL Server's dialect: turns the program's T-SQL into MariaDB's by exactly five rules
// (TOP n, German date literals, 'True'/'False', CAST AS nvarchar, a bare * after other select items).
using System.Linq;
using System.Text.RegularExpressions;

namespace ADODB
{
    internal static class TSql
    {
        private const RegexOptions Opt = RegexOptions.IgnoreCase | RegexOptions.Singleline;
        private static readonly Regex Top = new Regex(@"^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s+(\d+)\s+(.*?)(\s*;?\s*)$", Opt);
        private static readonly Regex GermanDate = new Regex(@"'(\d{1,2})\.(\d{1,2})\.(\d{4})(?:\s+(\d{1,2}):(\d{2})(?::(\d{2}))?)?'", Opt);
        private static readonly Regex Bool = new Regex(@"'(True|False)'", Opt);
        private static readonly Regex CastNvarchar = new Regex(@"(\bCAST\s*\([^()]*?\s+AS\s+)nvarchar(\s*\(\s*(?:\d+|max)\s*\))?", Opt);
        private static readonly Regex BareStar = new Regex(@",\s*\*\s*(FROM\b)", Opt);
        private static readonly Regex FromTables = new Regex(@"\b(?:FROM|JOIN)[\s(]+\[?(\w+)\]?(?:\s+(?:AS\s+)?(?!(?:ON|WHERE|INNER|LEFT|RIGHT|OUTER|CROSS|JOIN|ORDER|GROUP|HAVING)\b)(\w+))?", Opt);

        internal static string Translate(string sql)
        {
            // Any 'd.m.yyyy' literal is read as day.month.year, so '3.4.2021 7:05' becomes
            // '2021-04-03 07:05:00', while SQL Server reads such a literal by the session's
            // DATEFORMAT.
            sql = GermanDate.Replace(sql, m => string.Format("'{0}-{1:00}-{2:00}{3}'", m.Groups[3].Value, int.Parse(m.Groups[2].Value), int.Parse(m.Groups[1].Value),
                m.Groups[4].Success ? string.Format(" {0:00}:{1}:{2}", int.Parse(m.Groups[4].Value), m.Groups[5].Value, m.Groups[6].Success ? m.Groups[6].Value : "00") : ""));
            sql = Bool.Replace(sql, m => m.Groups[1].Value.ToLowerInvariant() == "true" ? "1" : "0");
            sql = CastNvarchar.Replace(sql, "$1CHAR");
            var star = BareStar.Match(sql);
            if (star.Success)
            {
                var tables = FromTables.Matches(sql.Substring(star.Index)).Cast<Match>()
                    .Select(m => (m.Groups[2].Success ? m.Groups[2].Value : m.Groups[1].Value) + ".*");
                sql = sql.Substring(0, star.Index) + ", " + string.Join(", ", tables) + " " + star.Groups[1].Value + sql.Substring(star.Index + star.Length);
            }
            var top = Top.Match(sql);
            if (top.Success) sql = top.Groups[1].Value + top.Groups[3].Value + " LIMIT " + top.Groups[2].Value + top.Groups[4].Value;
            return sql;
        }
    }
}
