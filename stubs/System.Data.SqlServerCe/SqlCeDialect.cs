// Stands in for the SQL dialect of SQL Server Compact: the T-SQL forms the project sends to its local database are
// rewritten for SQLite (TOP n -> LIMIT n, DATEDIFF's unit as text, INFORMATION_SCHEMA.TABLES, N'..' -> '..'), and the functions
// SQLite lacks (GETDATE, DATEDIFF) are added to every connection.
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    internal static class SqlCeDialect
    {
        private static readonly Regex Top = new Regex(@"^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s*\(?\s*(\d+)\s*\)?\s*", RegexOptions.IgnoreCase);
        private static readonly Regex DateDiffUnit = new Regex(@"\bDATEDIFF\s*\(\s*([A-Za-z]+)\s*,", RegexOptions.IgnoreCase);
        private static readonly Regex Tables = new Regex(@"\bINFORMATION_SCHEMA\.TABLES\b", RegexOptions.IgnoreCase);
        private static readonly Regex UnicodePrefix = new Regex(@"(^|[^\w\]\.])[Nn]$");

        internal const string DateFormat = "yyyy-MM-dd HH:mm:ss.fff";

        static SqlCeDialect()
        {
            SqliteFunction.RegisterFunction(typeof(GetDateFunction));
            SqliteFunction.RegisterFunction(typeof(DateDiffFunction));
        }

        /// <summary>Makes sure the functions are known before a connection opens</summary>
        internal static void Register() { }

        public static string ToSqlite(string sql)
        {
            if (string.IsNullOrEmpty(sql)) return sql;

            // Only the text outside string literals is rewritten.
            string[] parts = sql.Split('\'');
            string limit = null;
            for (int i = 0; i < parts.Length; i += 2)
            {
                if (i == 0)
                {
                    Match m = Top.Match(parts[0]);
                    if (m.Success)
                    {
                        limit = m.Groups[2].Value;
                        parts[0] = m.Groups[1].Value + parts[0].Substring(m.Length);
                    }
                }
                parts[i] = DateDiffUnit.Replace(parts[i], "DATEDIFF('$1',");
                parts[i] = Tables.Replace(parts[i], "(SELECT name AS TABLE_NAME FROM sqlite_master WHERE type = 'table')");
                // N'text' (a Unicode literal) is a plain literal in SQLite
                if (i + 1 < parts.Length) parts[i] = UnicodePrefix.Replace(parts[i], "$1");
            }
            string result = string.Join("'", parts);
            if (limit != null) result = result.TrimEnd().TrimEnd(';') + " LIMIT " + limit;
            return result;
        }

        internal static DateTime? ToDate(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is DateTime) return (DateTime)v;
            DateTime d;
            string s = Convert.ToString(v, CultureInfo.InvariantCulture);
            string[] formats = { "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyyMMdd" };
            if (DateTime.TryParseExact(s, formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            if (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return d;
            if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            throw new SqlCeException("Conversion failed when converting date and/or time from character string: " + s, null);
        }
    }

    [SqliteFunction(Name = "GETDATE", Arguments = 0, FuncType = FunctionType.Scalar)]
    public sealed class GetDateFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { return DateTime.Now.ToString(SqlCeDialect.DateFormat, CultureInfo.InvariantCulture); }
    }

    /// <summary>DATEDIFF(unit, start, end): the unit boundaries crossed from start to end, as T-SQL counts them</summary>
    [SqliteFunction(Name = "DATEDIFF", Arguments = 3, FuncType = FunctionType.Scalar)]
    public sealed class DateDiffFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            DateTime? a = SqlCeDialect.ToDate(args[1]), b = SqlCeDialect.ToDate(args[2]);
            if (a == null || b == null) return null;
            DateTime s = a.Value, e = b.Value;
            switch (Convert.ToString(args[0]).ToLowerInvariant())
            {
                case "year": case "yy": case "yyyy": return (long)(e.Year - s.Year);
                case "month": case "mm": case "m": return (long)((e.Year - s.Year) * 12 + e.Month - s.Month);
                case "day": case "dd": case "d": return (long)(e.Date - s.Date).TotalDays;
                case "hour": case "hh": return Floor(e, TimeSpan.TicksPerHour) - Floor(s, TimeSpan.TicksPerHour);
                case "minute": case "mi": case "n": return Floor(e, TimeSpan.TicksPerMinute) - Floor(s, TimeSpan.TicksPerMinute);
                case "second": case "ss": case "s": return Floor(e, TimeSpan.TicksPerSecond) - Floor(s, TimeSpan.TicksPerSecond);
                default: throw new SqlCeException("DATEDIFF unit not supported: " + args[0], null);
            }
        }

        private static long Floor(DateTime d, long unit) { return d.Ticks / unit; }
    }
}
