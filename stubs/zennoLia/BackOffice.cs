// Stands in for the back office's COM server zennoLia: its link to the restaurant database EasyPOS on the SQL
// Server stand-in (DUE_SQLSERVER), and the collections its objects hand out.
namespace zennoLia
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.SqlClient;

    public static class BackOffice
    {
        private static string _connectionString;

        /// <summary>The restaurant database; by default EasyPOS on the server DUE_SQLSERVER names.</summary>
        public static string ConnectionString
        {
            get
            {
                if (_connectionString != null) return _connectionString;
                string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
                if (string.IsNullOrEmpty(server))
                    throw new InvalidOperationException("DUE_SQLSERVER is not set: the back office has no database server");
                return string.Format("Data Source={0};Initial Catalog=EasyPOS;User ID=sa;Password=sa", server);
            }
            set { _connectionString = value; }
        }

        internal static SqlConnection Open()
        {
            var conn = new SqlConnection(ConnectionString);
            conn.Open();
            return conn;
        }

        internal static SqlCommand Command(SqlConnection conn, string sql, params object[] nameValues)
        {
            var cmd = new SqlCommand(sql, conn);
            for (int i = 0; i < nameValues.Length; i += 2)
                cmd.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1] ?? DBNull.Value);
            return cmd;
        }

        internal static List<object[]> Rows(string sql, params object[] nameValues)
        {
            var rows = new List<object[]>();
            using (var conn = Open())
            using (var cmd = Command(conn, sql, nameValues))
            using (var r = cmd.ExecuteReader())
            {
                while (r.Read())
                {
                    var row = new object[r.FieldCount];
                    r.GetValues(row);
                    rows.Add(row);
                }
            }
            return rows;
        }

        internal static object Scalar(string sql, params object[] nameValues)
        {
            using (var conn = Open())
            using (var cmd = Command(conn, sql, nameValues))
            {
                object v = cmd.ExecuteScalar();
                return v == DBNull.Value ? null : v;
            }
        }

        internal static int Execute(string sql, params object[] nameValues)
        {
            using (var conn = Open())
            using (var cmd = Command(conn, sql, nameValues))
                return cmd.ExecuteNonQuery();
        }

        internal static VBA.CollectionClass Collection<T>(IEnumerable<T> items)
        {
            var c = new VBA.CollectionClass();
            foreach (T item in items) c.Add(item);
            return c;
        }

        internal static Exception NotKept(string member)
        {
            return new NotSupportedException(member + " is not kept by the back office stand-in");
        }

        internal static int I(object v) { return v == null || v == DBNull.Value ? 0 : Convert.ToInt32(v); }
        internal static double D(object v) { return v == null || v == DBNull.Value ? 0d : Convert.ToDouble(v); }
        internal static bool B(object v) { return v != null && v != DBNull.Value && Convert.ToBoolean(v); }
        internal static string S(object v) { return v == null || v == DBNull.Value ? string.Empty : Convert.ToString(v); }
    }
}
