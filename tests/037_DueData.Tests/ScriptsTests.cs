using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using Due.Events;
using Due.Sys;
using Xunit;

namespace Due.Data.Tests
{
    public class ScriptsTests
    {
        static Hashtable Parameters(string db)
        {
            return new Hashtable { { "instanceName", StandIn.Server }, { "dbName", db }, { "uid", "sa" }, { "pwd", "sa" } };
        }

        [Fact]
        public void ScriptFolderRunsInNameOrderAndItsResultSetsAreRead()
        {
            string db = StandIn.NewDbName();
            string dir = StandIn.NewTempFolder();
            File.WriteAllText(Path.Combine(dir, "02_data.sql"), "INSERT INTO Sale (id, nome) VALUES (1, 'Terrazza')\nGO\nINSERT INTO Sale (id, nome) VALUES (2, 'Giardino')\n");
            File.WriteAllText(Path.Combine(dir, "01_schema.sql"), "CREATE TABLE Sale (id int PRIMARY KEY, nome nvarchar(50))\nGO\n");
            File.WriteAllText(Path.Combine(dir, "notes.txt"), "not a script");
            try
            {
                new Due_CreateNewDatabaseIfNeededCommand().Execute(Parameters(db));
                Due_ManagersPool.AddManager(new Due_ConnectionManager(new Due_SqlConnectionProvider(StandIn.ConnectionString(db))), Due_ManagersPoolBehaviourOnInsert.Overwrite);
                var scripts = new Due_SqlScriptsManager();

                scripts.Execute(new DirectoryInfo(dir));

                var messages = new List<string>();
                List<DataTable> results = scripts.Execute("PRINT 'counting'\nSELECT COUNT(*) AS n FROM Sale\nSELECT nome FROM Sale ORDER BY id", "t1",
                    (s, e) => messages.Add(e.InfoTxt));

                Assert.Equal(2, results.Count);
                Assert.Equal(2, Convert.ToInt32(results[0].Rows[0]["n"]));
                Assert.Equal("Giardino", results[1].Rows[1]["nome"]);
                Assert.Contains(messages, m => m.StartsWith("counting"));
                Assert.Contains("Completed script execution", messages);
            }
            finally
            {
                StandIn.Drop(db);
            }
        }

        [Fact]
        public void FailingScriptNamesTheFileItCameFrom()
        {
            string db = StandIn.NewDbName();
            string dir = StandIn.NewTempFolder();
            File.WriteAllText(Path.Combine(dir, "bad.sql"), "SELECT * FROM NoSuchTable");
            try
            {
                new Due_CreateNewDatabaseCommand().Execute(Parameters(db));
                Due_ManagersPool.AddManager(new Due_ConnectionManager(new Due_SqlConnectionProvider(StandIn.ConnectionString(db))), Due_ManagersPoolBehaviourOnInsert.Overwrite);

                var ex = Assert.Throws<InvalidOperationException>(() => new Due_SqlScriptsManager().Execute(new DirectoryInfo(dir)));
                Assert.Contains("bad.sql", ex.InnerException.Message);
            }
            finally
            {
                StandIn.Drop(db);
            }
        }

        [Fact]
        public void ScriptsCommandRunsTheListedFilesOnTheNamedDatabase()
        {
            string db = StandIn.NewDbName();
            string dir = StandIn.NewTempFolder();
            string one = Path.Combine(dir, "one.sql"), two = Path.Combine(dir, "two.sql");
            File.WriteAllText(one, "CREATE TABLE Turni (id int)\nGO\n");
            File.WriteAllText(two, "INSERT INTO Turni VALUES (7)\n");
            try
            {
                new Due_CreateNewDatabaseCommand().Execute(Parameters(db));
                var p = Parameters(db);
                p["filesPathsCSV"] = one + ";" + two;
                new Due_ExecuteSqlScriptsCommand().Execute(p);
                Assert.Equal(7, StandIn.Scalar(db, "SELECT id FROM Turni"));

                p["filesPathsCSV"] = Path.Combine(dir, "missing.sql");
                Assert.Throws<InvalidOperationException>(() => new Due_ExecuteSqlScriptsCommand().Execute(p));
            }
            finally
            {
                StandIn.Drop(db);
            }
        }

        [Fact]
        public void CommandsRefuseMissingCredentials()
        {
            var p = Parameters("DD_Never");
            p.Remove("pwd");
            Assert.Throws<InvalidOperationException>(() => new Due_CreateNewDatabaseCommand().Execute(p));
            Assert.Throws<InvalidOperationException>(() => new Due_ExecuteSqlScriptsCommand().Execute(p));
        }
    }
}
