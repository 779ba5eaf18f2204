using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlServerCe;
using System.IO;
using Due.Data;
using Xunit;

namespace Due.Tests
{
    public class DbCeUtilsTests
    {
        [Fact]
        public void LocalDatabaseIsWrittenAndReadThroughTheCeHelpers()
        {
            string file = Path.Combine(Path.GetTempPath(), "due_ce_" + Guid.NewGuid().ToString("N") + ".sdf");
            using (var engine = new SqlCeEngine("Data Source=" + file))
                engine.CreateDatabase();

            using (var conn = new SqlCeConnection("Data Source=" + file))
            {
                Due_DbCeUtils.ExecuteNonQuery("CREATE TABLE tabImpostazioni (descrizione nvarchar(50), valore nvarchar(50))", conn);
                using (var tx = conn.BeginTransaction())
                {
                    Due_DbCeUtils.ExecuteNonQuery("INSERT INTO tabImpostazioni VALUES (@descrizione, @valore)", conn, tx,
                        new SortedList<string, object> { { "descrizione", "easyPOS_SiglaTurno1" }, { "valore", "T1" } }, CommandType.Text);
                    tx.Commit();
                }

                Assert.Equal("T1", Due_DbCeUtils.ExecuteScalar("SELECT valore FROM tabImpostazioni", conn, "none"));
                Assert.Equal(-1, Due_DbCeUtils.ExecuteScalar("SELECT 5 FROM tabImpostazioni WHERE 1 = 0", conn, -1));
                Assert.Contains("descrizione=easyPOS_SiglaTurno1; valore=T1;", Due_DbCeUtils.CommandToString("SELECT * FROM tabImpostazioni", conn));
                Assert.Throws<SqlCeException>(() => Due_DbCeUtils.ExecuteNonQuery("UPDATE NoSuchTable SET x = 1", conn));
            }
            File.Delete(file);
        }
    }
}
