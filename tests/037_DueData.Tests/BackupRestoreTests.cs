using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Microsoft.SqlServer.Management.Common;
using Xunit;

namespace Due.Data.Tests
{
    public class BackupRestoreTests
    {
        static string NewDatabaseWithOneRow(string db)
        {
            Due_SmoUtils.CreateDatabaseIfNeeded(StandIn.Server, db, "sa", "sa");
            using (var conn = new SqlConnection(StandIn.ConnectionString(db)))
            {
                conn.Open();
                new SqlCommand("CREATE TABLE Clienti (id int PRIMARY KEY, nome nvarchar(50))", conn).ExecuteNonQuery();
                new SqlCommand("INSERT INTO Clienti VALUES (1, 'Rossi')", conn).ExecuteNonQuery();
            }
            return db;
        }

        [Fact]
        public void DatabaseIsBackedUpRestoredUnderANewNameAndDropped()
        {
            string db = NewDatabaseWithOneRow(StandIn.NewDbName()), copy = StandIn.NewDbName();
            string dir = StandIn.NewTempFolder();
            var manager = new Due_SqlServerBackupRestoreManager();
            var completed = new List<string>();
            manager.Complete += (s, e) => completed.Add(e.Error.Message);
            try
            {
                string bak = manager.ExecuteFullBackup(StandIn.ConnectionString(db), db, Path.Combine(dir, "FULL", db + ".bak"));
                Assert.True(File.Exists(bak));
                Assert.Equal("BACKUP DATABASE successfully processed.", completed.Single());

                using (var conn = new SqlConnection(StandIn.ConnectionString("master")))
                {
                    string error = manager.ExecuteRestore(conn, copy, bak);
                    Assert.True(string.IsNullOrEmpty(error));
                    Assert.Contains(copy, manager.GetDBNames(conn));
                }
                Assert.Equal("Rossi", StandIn.Scalar(copy, "SELECT nome FROM Clienti WHERE id = 1"));
                Assert.Equal("RESTORE DATABASE successfully processed.", completed.Last());
            }
            finally
            {
                StandIn.Drop(db, copy);
            }
            using (var conn = new SqlConnection(StandIn.ConnectionString("master")))
                Assert.DoesNotContain(copy, manager.GetDBNames(conn));
        }

        [Fact]
        public void CloneCopiesTheConnectionsDatabaseThroughTheDefaultBackupFolder()
        {
            string db = NewDatabaseWithOneRow(StandIn.NewDbName()), clone = StandIn.NewDbName();
            try
            {
                using (var conn = new SqlConnection(StandIn.ConnectionString(db)))
                {
                    var cloned = new Due_SqlServerBackupRestoreManager().CloneDatabase(conn, db, clone);
                    Assert.Equal(clone, cloned.Name);
                }
                Assert.Equal("Rossi", StandIn.Scalar(clone, "SELECT nome FROM Clienti"));
                // a clone starts again from the source: the old clone is dropped first
                StandIn.Scalar(clone, "DELETE FROM Clienti");
                using (var conn = new SqlConnection(StandIn.ConnectionString(db)))
                    new Due_SqlServerBackupRestoreManager().CloneDatabase(conn, db, clone);
                Assert.Equal(1, StandIn.Scalar(clone, "SELECT COUNT(*) FROM Clienti"));
            }
            finally
            {
                StandIn.Drop(db, clone);
            }
        }

        [Fact]
        public void CloneCopiesTheRequestedSourceNotTheConnectionsDatabase()
        {
            string db = NewDatabaseWithOneRow(StandIn.NewDbName()), clone = StandIn.NewDbName();
            try
            {
                using (var conn = new SqlConnection(StandIn.ConnectionString("master")))
                    new Due_SqlServerBackupRestoreManager().CloneDatabase(conn, db, clone);
                Assert.Equal("Rossi", StandIn.Scalar(clone, "SELECT nome FROM Clienti WHERE id = 1"));
            }
            finally
            {
                StandIn.Drop(db, clone);
            }
        }

        [Fact]
        public void OnlyDatabasesMatchingTheNameAreBackedUp()
        {
            string prefix = "DD_R" + Guid.NewGuid().ToString("N").Substring(0, 6);
            string a = NewDatabaseWithOneRow(prefix + "A"), b = NewDatabaseWithOneRow(prefix + "B");
            string dir = StandIn.NewTempFolder();
            try
            {
                using (var conn = new SqlConnection(StandIn.ConnectionString("master")))
                    new Due_SqlServerBackupRestoreManager().ExecuteFullBackupDatabases(conn, new Regex("^" + prefix + "A$"), Path.Combine(dir, "only.bak"));

                Assert.True(File.Exists(Path.Combine(dir, "only.bak")));
                using (var conn = new SqlConnection(StandIn.ConnectionString("master")))
 
                {
                    conn.Open();
                    new SqlCommand("RESTORE DATABASE " + prefix + "C FROM DISK = '" + Path.Combine(dir, "only.bak") + "'", conn).ExecuteNonQuery();
                }
                Assert.Equal(1, StandIn.Scalar(prefix + "C", "SELECT COUNT(*) FROM Clienti"));
                Assert.Throws<ArgumentException>(() => new Due_SqlServerBackupRestoreManager().ExecuteBackup(new SqlConnection(StandIn.ConnectionString("master")),
                    new Microsoft.SqlServer.Management.Smo.Server(new ServerConnection(new SqlConnection(StandIn.ConnectionString("master")))), "", dir,
                    Microsoft.SqlServer.Management.Smo.BackupTruncateLogType.NoTruncate, false, false, false, Microsoft.SqlServer.Management.Smo.BackupCompressionOptions.On));
            }
            finally
            {
                StandIn.Drop(a, b, prefix + "C");
            }
        }

        [Fact]
        public void RestoreOfAMissingBackupFileFails()
        {
            string copy = StandIn.NewDbName();
            try
            {
                using (var conn = new SqlConnection(StandIn.ConnectionString("master")))
                    Assert.Throws<SqlException>(() => new Due_SqlServerBackupRestoreManager().ExecuteRestore(conn, copy, Path.Combine(StandIn.NewTempFolder(), "FULL", "none.bak")));
            }
            finally
            {
                StandIn.Drop(copy);
            }
        }
    }
}
