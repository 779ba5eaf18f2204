using System;
using System.Data.SqlClient;
using Microsoft.SqlServer.Management.Smo;
using Xunit;

namespace Due.Data.Tests
{
    // Due_SmoUtils against the SQL Server stand-in (stubs/SqlServer) that CI starts; DUE_SQLSERVER holds its address.
    public class SmoUtilsTests
    {
        static string Server
        {
            get
            {
                var s = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
                if (string.IsNullOrEmpty(s)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
                return s;
            }
        }

        static SqlConnection Master() { return Due_DbUtils.GetNewSqlConnection(Server, "master", "sa", "sa"); }

        [Fact]
        public void DatabaseIsCreatedWhenMissingFoundAndDropped()
        {
            string name = "DD_Smo" + Guid.NewGuid().ToString("N").Substring(0, 8);
            using (var conn = Master())
            {
                Assert.Null(conn.FindDatabaseByName(name));

                Server srv = Due_SmoUtils.CreateDatabaseIfNeeded(Server, name, "sa", "sa");
                Assert.NotNull(srv.Databases[name]);
                Assert.Equal(name, conn.FindDatabaseByName(name.ToLowerInvariant()).Name);

                // a second call finds it and creates nothing
                Due_SmoUtils.CreateDatabaseIfNeeded(Server, name, "sa", "sa");

                Assert.True(conn.DropDatabaseIfExists(name));
                Assert.Null(conn.FindDatabaseByName(name));
                Assert.False(conn.DropDatabaseIfExists(name));
            }
        }

        [Fact]
        public void CreatingAnExistingDatabaseFails()
        {
            string name = "DD_Smo" + Guid.NewGuid().ToString("N").Substring(0, 8);
            Due_SmoUtils.CreateDatabase(Server, name, "sa", "sa");
            try
            {
                var ex = Assert.Throws<SqlException>(() => Due_SmoUtils.CreateDatabase(Server, name, "sa", "sa"));
                Assert.Equal(1801, ex.Number);
            }
            finally
            {
                using (var conn = Master()) conn.DropDatabaseIfExists(name);
            }
        }
    }
}
