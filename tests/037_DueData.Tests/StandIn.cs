using System;
using System.Data.SqlClient;
using System.IO;

namespace Due.Data.Tests
{
    // The SQL Server stand-in (stubs/SqlServer) that CI starts; DUE_SQLSERVER holds its address. Each test makes its
    // own databases (DD_T<guid>) and drops them.
    static class StandIn
    {
        public static string Server
        {
            get
            {
                var s = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
                if (string.IsNullOrEmpty(s)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
                return s;
            }
        }

        public static string NewDbName() { return "DD_T" + Guid.NewGuid().ToString("N").Substring(0, 10); }

        public static string ConnectionString(string db) { return Due_DbUtils.GetNewSqlConnectionString(Server, db, "sa", "sa"); }

        public static object Scalar(string db, string sql)
        {
            using (var conn = new SqlConnection(ConnectionString(db)))
            using (var cmd = new SqlCommand(sql, conn))
            {
                conn.Open();
                return cmd.ExecuteScalar();
            }
        }

        public static void Drop(params string[] dbs)
        {
            using (var conn = new SqlConnection(ConnectionString("master")))
                foreach (var db in dbs) conn.DropDatabaseIfExists(db);
        }

        public static string NewTempFolder()
        {
            var dir = Path.Combine(Path.GetTempPath(), "due037_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }
    }
}
