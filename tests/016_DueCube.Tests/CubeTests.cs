using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Due.Stats.Cubes;
using RadarSoft.WinForms;
using Xunit;

namespace DueCube.Tests
{
    // DueCube.Cube as a COM client drives it (here as a plain .NET class: no COM under Mono), on a sales table seeded
    // in the SQL Server stand-in that CI starts (DUE_SQLSERVER holds its address).
    public class CubeTests
    {
        const string Db = "DueStatsCubesTest";

        static string ConnectionString(string db)
        {
            var s = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
            if (string.IsNullOrEmpty(s)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
            return "Data Source=" + s + ";Initial Catalog=" + db + ";User ID=sa;Password=sa";
        }

        static string CreateSalesTable()
        {
            string table = "Vendite_" + Guid.NewGuid().ToString("N").Substring(0, 8);
            using (var c = new SqlConnection(ConnectionString("master")))
            {
                c.Open();
                try { new SqlCommand("IF DB_ID('" + Db + "') IS NULL CREATE DATABASE " + Db, c).ExecuteNonQuery(); }
                catch (SqlException e) when (e.Number == 1801) { } // made meanwhile by the other test run
            }
            using (var c = new SqlConnection(ConnectionString(Db)))
            {
                c.Open();
                new SqlCommand("CREATE TABLE " + table + " (Reparto nvarchar(50), Cameriere nvarchar(50), Importo decimal(10,2))", c).ExecuteNonQuery();
                foreach (var r in new[] { Tuple.Create("Bar", "Anna", 10.50m), Tuple.Create("Bar", "Marco", 6.50m), Tuple.Create("Cucina", "Anna", 30.25m) })
                {
                    var cmd = new SqlCommand("INSERT INTO " + table + " (Reparto, Cameriere, Importo) VALUES (@r, @c, @i)", c);
                    cmd.Parameters.AddWithValue("@r", r.Item1);
                    cmd.Parameters.AddWithValue("@c", r.Item2);
                    cmd.Parameters.AddWithValue("@i", r.Item3);
                    cmd.ExecuteNonQuery();
                }
            }
            return table;
        }

        static Cube SalesCube(string table)
        {
            var cube = new Cube();
            Assert.True(cube.setConnectionString(ConnectionString(Db)));
            Assert.True(cube.SetConnectionType(0));
            Assert.True(cube.SetGuiType(0));
            Assert.True(cube.SetQuery("SELECT Reparto, Cameriere, Importo FROM " + table));
            Assert.True(cube.SetDataTableName("VenditeCom"));
            Assert.True(cube.AddDimensionByColumnName("Reparto", "System.String"));
            Assert.True(cube.AddDimensionByColumnName("Cameriere", "System.String"));
            Assert.True(cube.AddMeasureByColumnName("Importo", "System.Decimal", "0.00", true));
            Assert.True(cube.SetCurrencyFormat("€ 0.00"));
            return cube;
        }

        static Due_ConfigurableCubeHostWindow OpenWindow()
        {
            return Application.OpenForms.OfType<Due_ConfigurableCubeHostWindow>().Last();
        }

        static List<string> Read(Due_ConfigurableCubeHostWindow window)
        {
            var grid = window.ConfigurableCubeHost.Grid.Controls.OfType<DataGridView>().Single();
            return grid.Rows.Cast<DataGridViewRow>()
                .Select(r => string.Join(" | ", r.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value)))).ToList();
        }

        [Fact]
        public void LoadsAndShowsTheCubeAndReopensTheVariantAsLeft()
        {
            string table = CreateSalesTable();
            var cube = SalesCube(table);
            string variantFiles = null;
            try
            {
                Assert.True(cube.LoadData());
                Assert.True(cube.Show("Per sala"));
                var window = OpenWindow();
                Assert.Equal(new[] { "47.25" }, Read(window));

                // The user puts the departments in rows, and closes the window: the layout is kept for "Per sala".
                var grid = window.ConfigurableCubeHost.Grid;
                grid.PivotingLast(grid.Dimensions.FindHierarchy("Reparto"), TLayoutArea.Rows);
                window.Close();
                variantFiles = Path.Combine(Path.GetDirectoryName(typeof(Due_ConfigurableHostGuiRunner).Assembly.Location), "*_Per sala.DueStats*");
                Assert.Equal(2, Directory.GetFiles(Path.GetDirectoryName(variantFiles), Path.GetFileName(variantFiles)).Length);

                var again = SalesCube(table);
                Assert.True(again.LoadData());
                Assert.True(again.Show("Per sala"));
                var reopened = OpenWindow();
                Assert.NotSame(window, reopened);
                Assert.Equal(new[] { "Bar | 17.00", "Cucina | 30.25", "Totale | 47.25" }, Read(reopened));
                reopened.Close();
                Assert.Null(cube.log());
                Assert.Null(again.log());
            }
            finally
            {
                if (variantFiles != null)
                    foreach (string f in Directory.GetFiles(Path.GetDirectoryName(variantFiles), Path.GetFileName(variantFiles)))
                        File.Delete(f);
            }
        }

        [Fact]
        public void AnswersFalseAndLogsTheMistake()
        {
            var cube = new Cube();
            Assert.False(cube.SetQuery(""));
            Assert.True(cube.setConnectionString(ConnectionString(Db)));
            Assert.False(cube.Show(null));

            string log = cube.log();
            Assert.Contains("\nSetQuery\n", log);
            Assert.Contains("Cannot set a null or empty value for the query", log);
            Assert.Contains("\nShow\n", log);
            Assert.Contains("Cannot show without a valid query", log);
        }
    }
}
