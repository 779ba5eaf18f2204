using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using Due.Data;
using Xunit;

namespace Due.Tests
{
    // Due_DbUtils against the SQL Server stand-in (stubs/SqlServer) that CI starts; DUE_SQLSERVER holds its address
    // ("127.0.0.1,port"). The database StandInTest comes from stubs/SqlServer/StandInTest.schema.sql.
    public class DbUtilsOnStandInTests
    {
        const string Db = "StandInTest";

        static string Server
        {
            get
            {
                var s = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
                if (string.IsNullOrEmpty(s)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
                return s;
            }
        }

        static SqlConnection Open()
        {
            var conn = Due_DbUtils.GetNewSqlConnection(Server, Db, "sa", "sa");
            conn.Open();
            return conn;
        }

        static int Insert(SqlConnection conn, string descrizione, decimal prezzo, SqlTransaction tx)
        {
            return Due_DbUtils.ExecuteNonQuery(conn, "INSERT INTO Articoli (Descrizione, Prezzo) VALUES (@d, @p)",
                new List<SqlParameter> { new SqlParameter("@d", descrizione), new SqlParameter("@p", prezzo) }, tx);
        }

        [Fact]
        public void ChecksConnectionAndDatabaseExistence()
        {
            Assert.True(Due_DbUtils.CheckConnectionToDatabaseSafe(Server, "sa", "sa", Db));
            Assert.False(Due_DbUtils.CheckConnectionToDatabaseSafe(Server, "sa", "sa", "NoSuchDatabase"));
            using (var conn = Open())
            {
                Assert.True(Due_DbUtils.ExistsDatabase(conn, Db));
                Assert.False(Due_DbUtils.ExistsDatabase(conn, "NoSuchDatabase"));
            }
        }

        [Fact]
        public void WritesAndReadsRowsWithParameters()
        {
            string name = "Pizza " + Guid.NewGuid();
            using (var conn = Open())
            {
                Assert.Equal(1, Insert(conn, name, 7.5m, null));
                long id = Convert.ToInt64(Due_DbUtils.ExecuteScalar(conn, "SELECT idArticolo FROM Articoli WHERE Descrizione = @d",
                    new List<SqlParameter> { new SqlParameter("@d", name) }, null));
                Assert.Equal(1, Due_DbUtils.ExecuteScalar<int>("SELECT COUNT(*) FROM [dbo].[Articoli] WHERE idArticolo = " + id, conn, -1));
                using (var reader = Due_DbUtils.ExecuteReader(conn, "SELECT TOP 1 Descrizione, Prezzo, DataAgg FROM Articoli WHERE idArticolo = @id",
                    new List<SqlParameter> { new SqlParameter("@id", id) }, null))
                {
                    Assert.True(reader.Read());
                    Assert.Equal(name, reader.GetString(0));
                    Assert.Equal(7.5m, reader.GetDecimal(1));
                    Assert.True((DateTime.Now - reader.GetDateTime(2)).Duration() < TimeSpan.FromMinutes(5));
                    Assert.False(reader.Read());
                }
            }
        }

        [Fact]
        public void ScalarOfNoRowGivesTheDefault()
        {
            using (var conn = Open())
                Assert.Equal(-3, Due_DbUtils.ExecuteScalar<int>("SELECT idArticolo FROM Articoli WHERE Descrizione = 'none at all'", conn, -3));
        }

        [Fact]
        public void RolledBackTransactionLeavesNoRow()
        {
            string name = "Rollback " + Guid.NewGuid();
            using (var conn = Open())
            {
                using (var tx = conn.BeginTransaction())
                {
                    Insert(conn, name, 1m, tx);
                    Assert.Equal(1, Due_DbUtils.ExecuteScalar<int>("SELECT COUNT(*) FROM Articoli WHERE Descrizione = '" + name + "'", conn, tx, -1));
                    tx.Rollback();
                }
                Assert.Equal(0, Due_DbUtils.ExecuteScalar<int>("SELECT COUNT(*) FROM Articoli WHERE Descrizione = '" + name + "'", conn, -1));
            }
        }

        [Fact]
        public void StoredProcedureFillsItsOutputParameter()
        {
            using (var conn = Open())
            {
                Insert(conn, "Cara " + Guid.NewGuid(), 1000m, null);
                int expected = Due_DbUtils.ExecuteScalar<int>("SELECT COUNT(*) FROM Articoli WHERE Prezzo >= 999", conn, -1);
                using (var cmd = Due_DbUtils.GetNewCommand(conn, "ContaArticoli", CommandType.StoredProcedure))
                {
                    Due_DbUtils.AddParameter(cmd, "@MinPrezzo", DbType.Decimal, ParameterDirection.Input, 999m);
                    var totale = Due_DbUtils.AddParameter(cmd, "@Totale", DbType.Int32, ParameterDirection.Output);
                    var ret = Due_DbUtils.AddParameter(cmd, "@ret", DbType.Int32, ParameterDirection.ReturnValue);
                    cmd.ExecuteNonQuery();
                    Assert.Equal(expected, (int)totale.Value);
                    Assert.Equal(expected, (int)ret.Value);
                }
            }
        }

        [Fact]
        public void FailingCommandRaisesTheServerError()
        {
            using (var conn = Open())
            {
                var ex = Assert.Throws<SqlException>(() => Due_DbUtils.ExecuteNonQuery("UPDATE NoSuchTable SET x = 1", conn));
                Assert.Equal(208, ex.Number);
            }
        }

        [Fact]
        public void ResultWithRepeatedColumnNamesBecomesATable()
        {
            using (var conn = Open())
            {
                using (var cmd = Due_DbUtils.GetNewCommand(conn, "SELECT 1 AS Id, 2 AS Id", CommandType.Text))
                using (var reader = (SqlDataReader)cmd.ExecuteReader())
                {
                    DataTable table = Due_DataSetUtils.ToDataSet(reader).Tables[0];
                    Assert.Equal(new[] { "Id", "Id1" }, new[] { table.Columns[0].ColumnName, table.Columns[1].ColumnName });
                    Assert.Equal(2, Convert.ToInt32(table.Rows[0][1]));
                }
                using (var cmd = Due_DbUtils.GetNewCommand(conn, "SELECT 1 AS Id, 2 AS Id", CommandType.Text))
                using (var reader = (SqlDataReader)cmd.ExecuteReader())
                {
                    DataTable table = reader.ToDataTable();
                    Assert.Equal(2, table.Columns.Count);
                    Assert.Equal(2, Convert.ToInt32(table.Rows[0]["Id1"]));
                }
            }
        }

        [Fact]
        public void ReadsColumnTypesOfATable()
        {
            using (var conn = Open())
            {
                var types = Due_DbUtils.GetColumnsTypeNames(conn, "dbo", "Articoli");
                Assert.Equal("int", types["idArticolo"]);
                Assert.Equal("nvarchar", types["Descrizione"]);
                Assert.Equal("decimal", types["Prezzo"]);
                Assert.Equal("datetime", types["DataAgg"]);
            }
        }
    }
}
