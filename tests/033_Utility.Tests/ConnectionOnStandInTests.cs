using System;
using System.IO;
using Log;
using Utility;
using Xunit;

namespace Utility.Tests
{
    // Connection.testConnection against the SQL Server stand-in (stubs/SqlServer) that CI starts; DUE_SQLSERVER
    // holds its address ("127.0.0.1,port").
    public class ConnectionOnStandInTests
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

        static string ConnectionString(string database)
        {
            return "Provider=SQLOLEDB;Data Source=" + Server + ";Initial Catalog=" + database + ";User ID=sa;Password=sa";
        }

        static string NewLog()
        {
            string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            save_Log._pathLog = Path.Combine(dir, "FatturaPa.log");
            return save_Log._pathLog;
        }

        [Fact]
        public void TestConnection_OpensADatabaseOfTheServer()
        {
            NewLog();
            Assert.True(Connection.testConnection(ConnectionString("StandInTest")));
        }

        [Fact]
        public void TestConnection_IsFalseAndLogsWhenTheDatabaseCannotBeOpened()
        {
            string log = NewLog();
            // a login to an unknown database is retried by the client until its connect timeout
            Assert.False(Connection.testConnection(ConnectionString("NoSuchDatabase") + ";Connect Timeout=2"));
            Assert.Contains("Errore di connessione", File.ReadAllText(log));
        }
    }
}
