// Stand-in for SQL Server (see Program.cs): a thin binding of the system's SQLite library (libsqlite3, the same
// native library Mono.Data.Sqlite binds), used directly so that the server sees each column's declared type, its
// base table and the raw stored values, and can add the T-SQL functions SQLite lacks.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace SqlServerStandIn
{
    internal static class Native
    {
        const string Lib = "sqlite3";
        public const int SQLITE_OK = 0, SQLITE_ROW = 100, SQLITE_DONE = 101;
        public const int SQLITE_INTEGER = 1, SQLITE_FLOAT = 2, SQLITE_TEXT = 3, SQLITE_BLOB = 4, SQLITE_NULL = 5;
        public static readonly IntPtr TRANSIENT = new IntPtr(-1);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate void FuncCallback(IntPtr ctx, int argc, IntPtr argv);

        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_open_v2(byte[] filename, out IntPtr db, int flags, IntPtr vfs);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_close_v2(IntPtr db);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_busy_timeout(IntPtr db, int ms);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_prepare_v2(IntPtr db, byte[] sql, int nByte, out IntPtr stmt, out IntPtr tail);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_step(IntPtr stmt);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_finalize(IntPtr stmt);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_changes(IntPtr db);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern long sqlite3_last_insert_rowid(IntPtr db);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_errmsg(IntPtr db);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_bind_parameter_count(IntPtr stmt);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_bind_parameter_name(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_bind_null(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_bind_int64(IntPtr stmt, int i, long v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_bind_double(IntPtr stmt, int i, double v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_bind_text(IntPtr stmt, int i, byte[] v, int n, IntPtr destructor);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_bind_blob(IntPtr stmt, int i, byte[] v, int n, IntPtr destructor);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_column_count(IntPtr stmt);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_column_name(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_column_decltype(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_column_table_name(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_column_origin_name(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_column_type(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern long sqlite3_column_int64(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern double sqlite3_column_double(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_column_text(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_column_blob(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_column_bytes(IntPtr stmt, int i);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_create_function_v2(IntPtr db, byte[] name, int nArg, int enc, IntPtr app, FuncCallback func, IntPtr step, IntPtr final, IntPtr destroy);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_value_type(IntPtr v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern long sqlite3_value_int64(IntPtr v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern double sqlite3_value_double(IntPtr v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_value_text(IntPtr v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern IntPtr sqlite3_value_blob(IntPtr v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern int sqlite3_value_bytes(IntPtr v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern void sqlite3_result_null(IntPtr ctx);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern void sqlite3_result_int64(IntPtr ctx, long v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern void sqlite3_result_double(IntPtr ctx, double v);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern void sqlite3_result_text(IntPtr ctx, byte[] v, int n, IntPtr destructor);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern void sqlite3_result_blob(IntPtr ctx, byte[] v, int n, IntPtr destructor);
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)] public static extern void sqlite3_result_error(IntPtr ctx, byte[] msg, int n);

        public static string Utf8(IntPtr p)
        {
            if (p == IntPtr.Zero) return null;
            int n = 0;
            while (Marshal.ReadByte(p, n) != 0) n++;
            var b = new byte[n];
            Marshal.Copy(p, b, 0, n);
            return Encoding.UTF8.GetString(b);
        }

        public static byte[] Z(string s)
        {
            var b = Encoding.UTF8.GetBytes(s);
            Array.Resize(ref b, b.Length + 1);
            return b;
        }
    }

    /// <summary>A column of a result read from SQLite: its name, declared type and where it comes from.</summary>
    internal sealed class SqliteColumn
    {
        public string Name, DeclType, Table, Origin;
    }

    internal sealed class SqliteResult
    {
        public List<SqliteColumn> Columns = new List<SqliteColumn>();
        public List<object[]> Rows = new List<object[]>();
        public int Changes;
        public bool IsQuery { get { return Columns.Count > 0; } }
    }

    /// <summary>Raised when SQLite refuses a statement.</summary>
    internal sealed class SqliteError : Exception
    {
        public SqliteError(string message) : base(message) { }
    }

    /// <summary>One open SQLite database file.</summary>
    internal sealed class SqliteDb : IDisposable
    {
        IntPtr _db;
        public readonly string Path;

        public SqliteDb(string path, bool wal = true)
        {
            Path = path;
            int rc = Native.sqlite3_open_v2(Native.Z(path), out _db, 0x02 | 0x04 | 0x10000 /* READWRITE|CREATE|FULLMUTEX */, IntPtr.Zero);
            if (rc != Native.SQLITE_OK) throw new SqliteError("cannot open " + path);
            Native.sqlite3_busy_timeout(_db, 15000);
            SqliteFunctions.Register(_db);
            if (wal) Run("PRAGMA journal_mode=WAL", null);
        }

        public long LastInsertRowId { get { return Native.sqlite3_last_insert_rowid(_db); } }

        /// <summary>Runs one statement; named parameters (@x) take their values from <paramref name="value"/>.</summary>
        public SqliteResult Run(string sql, Func<string, object> value)
        {
            var res = new SqliteResult();
            IntPtr stmt, tail;
            var bytes = Native.Z(sql);
            int rc = Native.sqlite3_prepare_v2(_db, bytes, bytes.Length, out stmt, out tail);
            if (rc != Native.SQLITE_OK) throw new SqliteError(Native.Utf8(Native.sqlite3_errmsg(_db)));
            if (stmt == IntPtr.Zero) return res;
            try
            {
                int np = Native.sqlite3_bind_parameter_count(stmt);
                for (int i = 1; i <= np; i++)
                {
                    string name = Native.Utf8(Native.sqlite3_bind_parameter_name(stmt, i));
                    Bind(stmt, i, value == null ? null : value(name));
                }
                int nc = Native.sqlite3_column_count(stmt);
                for (int i = 0; i < nc; i++)
                    res.Columns.Add(new SqliteColumn
                    {
                        Name = Native.Utf8(Native.sqlite3_column_name(stmt, i)),
                        DeclType = Native.Utf8(Native.sqlite3_column_decltype(stmt, i)),
                        Table = Native.Utf8(Native.sqlite3_column_table_name(stmt, i)),
                        Origin = Native.Utf8(Native.sqlite3_column_origin_name(stmt, i)),
                    });
                while (true)
                {
                    rc = Native.sqlite3_step(stmt);
                    if (rc == Native.SQLITE_DONE) break;
                    if (rc != Native.SQLITE_ROW) throw new SqliteError(Native.Utf8(Native.sqlite3_errmsg(_db)));
                    var row = new object[nc];
                    for (int i = 0; i < nc; i++) row[i] = Column(stmt, i);
                    res.Rows.Add(row);
                }
                res.Changes = nc == 0 ? Native.sqlite3_changes(_db) : 0;
            }
            finally { Native.sqlite3_finalize(stmt); }
            return res;
        }

        static void Bind(IntPtr stmt, int i, object v)
        {
            v = SqliteFunctions.ToStorage(v);
            if (v == null) Native.sqlite3_bind_null(stmt, i);
            else if (v is long) Native.sqlite3_bind_int64(stmt, i, (long)v);
            else if (v is double) Native.sqlite3_bind_double(stmt, i, (double)v);
            else if (v is byte[]) { var b = (byte[])v; Native.sqlite3_bind_blob(stmt, i, b, b.Length, Native.TRANSIENT); }
            else { var b = Encoding.UTF8.GetBytes((string)v); Native.sqlite3_bind_text(stmt, i, b, b.Length, Native.TRANSIENT); }
        }

        static object Column(IntPtr stmt, int i)
        {
            switch (Native.sqlite3_column_type(stmt, i))
            {
                case Native.SQLITE_INTEGER: return Native.sqlite3_column_int64(stmt, i);
                case Native.SQLITE_FLOAT: return Native.sqlite3_column_double(stmt, i);
                case Native.SQLITE_TEXT:
                    {
                        IntPtr p = Native.sqlite3_column_text(stmt, i);
                        int n = Native.sqlite3_column_bytes(stmt, i);
                        var b = new byte[n];
                        if (n > 0) Marshal.Copy(p, b, 0, n);
                        return Encoding.UTF8.GetString(b);
                    }
                case Native.SQLITE_BLOB:
                    {
                        IntPtr p = Native.sqlite3_column_blob(stmt, i);
                        int n = Native.sqlite3_column_bytes(stmt, i);
                        var b = new byte[n];
                        if (n > 0) Marshal.Copy(p, b, 0, n);
                        return b;
                    }
                default: return null;
            }
        }

        public void Dispose()
        {
            if (_db != IntPtr.Zero) { Native.sqlite3_close_v2(_db); _db = IntPtr.Zero; }
        }
    }
}
