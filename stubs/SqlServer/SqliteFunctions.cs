// Stand-in for SQL Server (see Program.cs): the T-SQL built-in functions SQLite lacks, added to each SQLite
// connection (the translator renames the T-SQL calls to these tds_* functions), and the one storage form of
// each .NET value (dates as 'yyyy-MM-dd HH:mm:ss.fff' text, GUIDs as upper-case text, bits as 0/1).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Text;

namespace SqlServerStandIn
{
    internal static class SqliteFunctions
    {
        public const string DateFormat = "yyyy-MM-dd HH:mm:ss.fff";
        static readonly List<Native.FuncCallback> _keep = new List<Native.FuncCallback>();
        static readonly Dictionary<string, Func<object[], object>> _funcs = new Dictionary<string, Func<object[], object>>
        {
            { "tds_now", a => DateTime.Now.ToString(DateFormat, CultureInfo.InvariantCulture) },
            { "tds_utcnow", a => DateTime.UtcNow.ToString(DateFormat, CultureInfo.InvariantCulture) },
            { "tds_newid", a => Guid.NewGuid().ToString("D").ToUpperInvariant() },
            { "tds_right", a => a[0] == null || a[1] == null ? null : Right(Str(a[0]), Convert.ToInt32(a[1])) },
            { "tds_charindex", a => a[0] == null || a[1] == null ? null : (object)(long)(Str(a[1]).IndexOf(Str(a[0]), Math.Max(0, (a.Length > 2 && a[2] != null ? Convert.ToInt32(a[2]) : 1) - 1), StringComparison.OrdinalIgnoreCase) + 1) },
            { "tds_space", a => a[0] == null ? null : new string(' ', Math.Max(0, Convert.ToInt32(a[0]))) },
            { "tds_replicate", a => a[0] == null || a[1] == null ? null : new StringBuilder().Insert(0, Str(a[0]), Math.Max(0, Convert.ToInt32(a[1]))).ToString() },
            { "tds_datetime", a => ToDateText(a[0], null) },
            { "tds_date", a => { var d = ToDate(a[0], null); return d.HasValue ? d.Value.Date.ToString(DateFormat, CultureInfo.InvariantCulture) : null; } },
            { "tds_datepart", a => DatePart(Str(a[0]), ToDate(a[1], null)) },
            { "tds_dateadd", a => DateAdd(Str(a[0]), a[1], ToDate(a[2], null)) },
            { "tds_datediff", a => DateDiff(Str(a[0]), ToDate(a[1], null), ToDate(a[2], null)) },
            { "tds_convert", a => ConvertTo(Str(a[0]), a[1], a.Length > 2 && a[2] != null ? Convert.ToInt32(a[2]) : (int?)null) },
            { "tds_db_id", a => Catalog.Instance.DatabaseId(a[0] == null ? Engine.CurrentDatabase : Str(a[0])) },
            { "tds_objname", a => a[0] == null ? null : ObjectName(Str(a[0])) },
            { "tds_str", a => a[0] == null ? null : Convert.ToDouble(a[0], CultureInfo.InvariantCulture).ToString("0", CultureInfo.InvariantCulture).PadLeft(a.Length > 1 && a[1] != null ? Convert.ToInt32(a[1]) : 10) },
        };

        static Dictionary<string, Native.FuncCallback> _callbacks;

        /// <summary>Adds the functions to a SQLite connection (one set of callbacks, kept alive for all connections).</summary>
        public static void Register(IntPtr db)
        {
            lock (_keep)
            {
                if (_callbacks == null)
                {
                    _callbacks = new Dictionary<string, Native.FuncCallback>();
                    foreach (var kv in _funcs)
                    {
                        var f = kv.Value;
                        Native.FuncCallback cb = (ctx, argc, argv) =>
                        {
                            try
                            {
                                var args = new object[argc];
                                for (int i = 0; i < argc; i++) args[i] = Value(Marshal.ReadIntPtr(argv, i * IntPtr.Size));
                                Result(ctx, ToStorage(f(args)));
                            }
                            catch (Exception ex)
                            {
                                var m = Encoding.UTF8.GetBytes(ex.Message);
                                Native.sqlite3_result_error(ctx, m, m.Length);
                            }
                        };
                        _keep.Add(cb);
                        _callbacks[kv.Key] = cb;
                    }
                }
            }
            foreach (var kv in _callbacks)
                Native.sqlite3_create_function_v2(db, Native.Z(kv.Key), -1, 1 /* UTF8 */, IntPtr.Zero, kv.Value, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero);
        }

        static object Value(IntPtr v)
        {
            switch (Native.sqlite3_value_type(v))
            {
                case Native.SQLITE_INTEGER: return Native.sqlite3_value_int64(v);
                case Native.SQLITE_FLOAT: return Native.sqlite3_value_double(v);
                case Native.SQLITE_TEXT:
                    {
                        IntPtr p = Native.sqlite3_value_text(v);
                        int n = Native.sqlite3_value_bytes(v);
                        var b = new byte[n];
                        if (n > 0) Marshal.Copy(p, b, 0, n);
                        return Encoding.UTF8.GetString(b);
                    }
                case Native.SQLITE_BLOB:
                    {
                        IntPtr p = Native.sqlite3_value_blob(v);
                        int n = Native.sqlite3_value_bytes(v);
                        var b = new byte[n];
                        if (n > 0) Marshal.Copy(p, b, 0, n);
                        return b;
                    }
                default: return null;
            }
        }

        static void Result(IntPtr ctx, object v)
        {
            if (v == null) Native.sqlite3_result_null(ctx);
            else if (v is long) Native.sqlite3_result_int64(ctx, (long)v);
            else if (v is double) Native.sqlite3_result_double(ctx, (double)v);
            else if (v is byte[]) { var b = (byte[])v; Native.sqlite3_result_blob(ctx, b, b.Length, Native.TRANSIENT); }
            else { var b = Encoding.UTF8.GetBytes((string)v); Native.sqlite3_result_text(ctx, b, b.Length, Native.TRANSIENT); }
        }

        /// <summary>The one form a value is stored in: long, double, string, byte[] or null.</summary>
        public static object ToStorage(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is long || v is double || v is string || v is byte[]) return v;
            if (v is bool) return (bool)v ? 1L : 0L;
            if (v is int || v is short || v is byte || v is sbyte || v is ushort || v is uint) return Convert.ToInt64(v);
            if (v is ulong) return unchecked((long)(ulong)v);
            if (v is decimal || v is float) return Convert.ToDouble(v);
            if (v is DateTime) return ((DateTime)v).ToString(DateFormat, CultureInfo.InvariantCulture);
            if (v is DateTimeOffset) return ((DateTimeOffset)v).DateTime.ToString(DateFormat, CultureInfo.InvariantCulture);
            if (v is TimeSpan) return ((TimeSpan)v).ToString("c", CultureInfo.InvariantCulture);
            if (v is Guid) return ((Guid)v).ToString("D").ToUpperInvariant();
            if (v is char) return v.ToString();
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        public static string Str(object v)
        {
            if (v == null) return null;
            if (v is double) return ((double)v).ToString("R", CultureInfo.InvariantCulture);
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        static string Right(string s, int n) { return n >= s.Length ? s : s.Substring(s.Length - Math.Max(0, n)); }

        /// <summary>'dbo.[name]' or '[db].[dbo].[name]' -> 'name'.</summary>
        public static string ObjectName(string s)
        {
            int dot = s.LastIndexOf('.');
            if (dot >= 0) s = s.Substring(dot + 1);
            return s.Trim().TrimStart('[').TrimEnd(']');
        }

        static readonly string[] _dateFormats =
        {
            "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd",
            "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.fff",
            "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss",
        };

        public static DateTime? ToDate(object v, int? style)
        {
            if (v == null) return null;
            if (v is DateTime) return (DateTime)v;
            if (v is long || v is double)
                return new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v));
            string s = Str(v).Trim();
            DateTime d;
            if (DateTime.TryParseExact(s, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out d)) return d;
            string[] dmy = { "dd/MM/yyyy", "dd/MM/yyyy HH:mm:ss", "dd.MM.yyyy", "dd-MM-yyyy", "d/M/yyyy", "d/M/yyyy H:mm:ss" };
            string[] mdy = { "MM/dd/yyyy", "MM/dd/yyyy HH:mm:ss", "M/d/yyyy", "M/d/yyyy h:mm:ss tt" };
            bool monthFirst = style == 101 || style == 110;
            if (DateTime.TryParseExact(s, monthFirst ? mdy : dmy, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out d)) return d;
            if (DateTime.TryParseExact(s, monthFirst ? dmy : mdy, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out d)) return d;
            if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out d)) return d;
            throw new FormatException("Conversion failed when converting date and/or time from character string.");
        }

        static string ToDateText(object v, int? style)
        {
            var d = ToDate(v, style);
            return d.HasValue ? d.Value.ToString(DateFormat, CultureInfo.InvariantCulture) : null;
        }

        static string Part(string p)
        {
            switch ((p ?? "").Trim('\'', '"', '[', ']').ToLowerInvariant())
            {
                case "year": case "yy": case "yyyy": return "year";
                case "quarter": case "qq": case "q": return "quarter";
                case "month": case "mm": case "m": return "month";
                case "dayofyear": case "dy": case "y": return "dayofyear";
                case "day": case "dd": case "d": return "day";
                case "week": case "wk": case "ww": return "week";
                case "weekday": case "dw": return "weekday";
                case "hour": case "hh": return "hour";
                case "minute": case "mi": case "n": return "minute";
                case "second": case "ss": case "s": return "second";
                case "millisecond": case "ms": return "millisecond";
                default: throw new ArgumentException("'" + p + "' is not a recognized datepart option.");
            }
        }

        static object DatePart(string part, DateTime? d)
        {
            if (!d.HasValue) return null;
            var v = d.Value;
            switch (Part(part))
            {
                case "year": return (long)v.Year;
                case "quarter": return (long)((v.Month - 1) / 3 + 1);
                case "month": return (long)v.Month;
                case "dayofyear": return (long)v.DayOfYear;
                case "day": return (long)v.Day;
                case "week": return (long)CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(v, CalendarWeekRule.FirstDay, DayOfWeek.Sunday);
                case "weekday": return (long)v.DayOfWeek + 1;
                case "hour": return (long)v.Hour;
                case "minute": return (long)v.Minute;
                case "second": return (long)v.Second;
                default: return (long)v.Millisecond;
            }
        }

        static object DateAdd(string part, object n, DateTime? d)
        {
            if (!d.HasValue || n == null) return null;
            int k = Convert.ToInt32(n);
            var v = d.Value;
            switch (Part(part))
            {
                case "year": v = v.AddYears(k); break;
                case "quarter": v = v.AddMonths(3 * k); break;
                case "month": v = v.AddMonths(k); break;
                case "week": v = v.AddDays(7 * k); break;
                case "hour": v = v.AddHours(k); break;
                case "minute": v = v.AddMinutes(k); break;
                case "second": v = v.AddSeconds(k); break;
                case "millisecond": v = v.AddMilliseconds(k); break;
                default: v = v.AddDays(k); break;
            }
            return v.ToString(DateFormat, CultureInfo.InvariantCulture);
        }

        static object DateDiff(string part, DateTime? a, DateTime? b)
        {
            if (!a.HasValue || !b.HasValue) return null;
            DateTime x = a.Value, y = b.Value;
            switch (Part(part))
            {
                case "year": return (long)(y.Year - x.Year);
                case "quarter": return (long)((y.Year - x.Year) * 4 + (y.Month - 1) / 3 - (x.Month - 1) / 3);
                case "month": return (long)((y.Year - x.Year) * 12 + y.Month - x.Month);
                case "week": return (long)Math.Floor((y.Date.AddDays(-(int)y.DayOfWeek) - x.Date.AddDays(-(int)x.DayOfWeek)).TotalDays / 7);
                case "hour": return (long)(new DateTime(y.Year, y.Month, y.Day, y.Hour, 0, 0) - new DateTime(x.Year, x.Month, x.Day, x.Hour, 0, 0)).TotalHours;
                case "minute": return (long)(y.AddSeconds(-y.Second).AddMilliseconds(-y.Millisecond) - x.AddSeconds(-x.Second).AddMilliseconds(-x.Millisecond)).TotalMinutes;
                case "second": return (long)(y.AddMilliseconds(-y.Millisecond) - x.AddMilliseconds(-x.Millisecond)).TotalSeconds;
                case "millisecond": return (long)(y - x).TotalMilliseconds;
                default: return (long)(y.Date - x.Date).TotalDays;
            }
        }

        /// <summary>CONVERT(type, value, style) for the forms T-SQL code uses.</summary>
        static object ConvertTo(string type, object v, int? style)
        {
            if (v == null) return null;
            var t = SqlType.Parse(type);
            if (t.IsDate)
            {
                var d = ToDate(v, style);
                if (t.Name == "date") d = d.Value.Date;
                return d.Value.ToString(DateFormat, CultureInfo.InvariantCulture);
            }
            if (t.IsString)
            {
                string s;
                if (style.HasValue && v is string && LooksLikeDate((string)v))
                {
                    var d = ToDate(v, null).Value;
                    switch (style.Value)
                    {
                        case 101: s = d.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture); break;
                        case 103: s = d.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture); break;
                        case 104: s = d.ToString("dd.MM.yyyy", CultureInfo.InvariantCulture); break;
                        case 105: s = d.ToString("dd-MM-yyyy", CultureInfo.InvariantCulture); break;
                        case 108: s = d.ToString("HH:mm:ss", CultureInfo.InvariantCulture); break;
                        case 112: s = d.ToString("yyyyMMdd", CultureInfo.InvariantCulture); break;
                        case 23: s = d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture); break;
                        case 120: s = d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture); break;
                        case 126: s = d.ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture); break;
                        default: s = d.ToString(DateFormat, CultureInfo.InvariantCulture); break;
                    }
                }
                else s = Str(v);
                if (t.Size > 0 && s.Length > t.Size) s = s.Substring(0, t.Size);
                return s;
            }
            return Engine.Coerce(v, t);
        }

        static bool LooksLikeDate(string s)
        {
            return s.Length >= 10 && char.IsDigit(s[0]) && s[4] == '-' && s[7] == '-';
        }
    }
}
