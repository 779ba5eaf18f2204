using System;
using System.Linq;
using System.Windows.Forms;
using FenreTix.Classes.Utils;
using RadarSoft.CommonChart;
using RadarSoft.WinForms;
using Xunit;

namespace Due.Stats.Cubes.Tests
{
    public class ConfigurableHostGuiRunnerTests
    {
        static string Money(decimal d) { return d.ToString("€ 0.00"); }

        // The sales by department and waiter, as a caller sets them up: two dimensions, one measure.
        static Due_ConfigurableHostGuiRunner SalesCube(string table, string dataTableName, int connectionType = 0, string connectionString = null)
        {
            var runner = new Due_ConfigurableHostGuiRunner();
            runner.SetConnectionTypeAsInt(connectionType);
            runner.SetConnectionString(connectionString ?? SalesTable.ConnectionString());
            runner.SetQuery("SELECT Reparto, Cameriere, Importo FROM " + table);
            runner.SetDataTableName(dataTableName);
            runner.SetGuiTypeAsInt((int)Due_GuiType.Grid);
            runner.SetGuiTitle("Vendite");
            runner.AddDimensionByColumnName("Reparto", "System.String");
            runner.AddDimensionByColumnName("Cameriere", "System.String");
            runner.AddMeasureByColumnName("Importo", "System.Decimal", "Currency", true);
            runner.SetCurrencyFormatString("€ 0.00");
            return runner;
        }

        static DataGridView GridOf(Due_ConfigurableHostGuiRunner runner)
        {
            return runner.GuiWindow.ConfigurableCubeHost.Grid.Controls.OfType<DataGridView>().Single();
        }

        static readonly string[] ByDepartmentAndWaiter =
        {
            "Reparto | Anna | Marco | Sconosciuto | Totale",
            "Bar | " + Money(13.00m) + " | " + Money(4.00m) + " |  | " + Money(17.00m),
            "Cucina | " + Money(7.25m) + " | " + Money(20.00m) + " | " + Money(3.00m) + " | " + Money(30.25m),
            "Totale | " + Money(20.25m) + " | " + Money(24.00m) + " | " + Money(3.00m) + " | " + Money(47.25m),
        };

        [Fact]
        public void LoadsTheQueryAndShowsTheSumsPivotedByTheDimensions()
        {
            var runner = SalesCube(SalesTable.Create(), "VenditeA");
            try
            {
                runner.LoadData();
                runner.AddDimensionColumnToRows("Reparto");
                runner.AddDimensionColumnToColumns("Cameriere");
                runner.Show(null);
                Application.DoEvents();

                Assert.True(runner.GuiWindow.Visible);
                Assert.Equal("Vendite", runner.GuiWindow.Text);
                Assert.Equal(ByDepartmentAndWaiter, SalesTable.Read(GridOf(runner)));
                runner.GuiWindow.Close();

                // A window closed by the user opens again with the same cube.
                runner.Show(null);
                Assert.True(runner.GuiWindow.Visible);
                Assert.Equal(ByDepartmentAndWaiter, SalesTable.Read(GridOf(runner)));
                runner.GuiWindow.Close();
            }
            finally
            {
                SalesTable.DeleteLayouts(runner.GetConfigurationHash());
            }
        }

        [Fact]
        public void KeepsLayoutVariantsAndSavesTheLayoutOnClose()
        {
            var runner = SalesCube(SalesTable.Create(), "VenditeB");
            int hash = runner.GetConfigurationHash();
            try
            {
                runner.LoadData();
                runner.AddDimensionColumnToRows("Reparto");
                runner.AddDimensionColumnToColumns("Cameriere");
                runner.Show(null);

                Assert.Equal("Per reparto", runner.AddConfigurationVariant("Per reparto"));
                Assert.Equal(new[] { "Per reparto", "DEFAULT" }, runner.GetConfigurationVariantsNames().OrderByDescending(n => n != "DEFAULT").ToArray());

                runner.AddDimensionColumnToRows("Cameriere");
                Assert.Equal("Reparto | Cameriere | Importo", SalesTable.Read(GridOf(runner))[0]);

                runner.SwitchToConfigurationVariant("Per reparto");
                Assert.Equal(ByDepartmentAndWaiter, SalesTable.Read(GridOf(runner)));

                // Closing saves the layout shown under the variant the window was opened with (here the default).
                runner.GuiWindow.Close();
                var again = SalesCube(SalesTable.Create(), "VenditeB");
                Assert.Equal(hash, again.GetConfigurationHash());
                again.LoadData();
                again.Show(null);
                Assert.Equal(ByDepartmentAndWaiter[0], SalesTable.Read(GridOf(again))[0]);

                Assert.True(again.DeleteConfigurationVariant("Per reparto"));
                Assert.Equal(new[] { "DEFAULT" }, again.GetConfigurationVariantsNames());
                Assert.Null(again.AddConfigurationVariant(" "));
                Assert.Throws<ArgumentException>(() => again.AddConfigurationVariant("DEFAULT"));
                Assert.Throws<ArgumentException>(() => again.DeleteConfigurationVariant("DEFAULT"));
                again.EnableSaveSettings(false);
                again.GuiWindow.Close();
            }
            finally
            {
                SalesTable.DeleteLayouts(hash);
            }
        }

        [Fact]
        public void LoadsThroughOleDbToo()
        {
            string table = SalesTable.Create();
            var runner = SalesCube(table, "VenditeC", (int)Due_ConnectionType.OleDb,
                "Provider=SQLOLEDB;Data Source=" + SalesTable.Server + ";Initial Catalog=" + SalesTable.Db + ";User ID=sa;Password=sa");
            runner.EnableSaveSettings(false);
            runner.LoadData();
            runner.Show("");

            Assert.Equal(new[] { "Importo", Money(47.25m) }, SalesTable.Read(GridOf(runner)));
            runner.GuiWindow.Close();
        }

        [Fact]
        public void SplitsADateDimensionIntoCalendarLevels()
        {
            string table = SalesTable.Create();
            var runner = new Due_ConfigurableHostGuiRunner();
            runner.SetConnectionString(SalesTable.ConnectionString());
            runner.SetQuery("SELECT Data, Importo FROM " + table);
            runner.SetDataTableName("VenditeD");
            runner.AddDimensionByColumnName("Data", null);
            runner.AddMeasureByColumnName("Importo", null, "0.00", true);
            runner.EnableSaveSettings(false);
            runner.LoadData();
            runner.AddDimensionColumnToRows("Data");
            runner.Show(null);

            var grid = GridOf(runner);
            Assert.Equal(new[] { "Data - Anno", "Data - Mese", "Data - Settimana dell'anno", "Data - Giorno", "Data - hh", "Importo" },
                grid.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText).ToArray());
            var byYearDayHour = grid.Rows.Cast<DataGridViewRow>()
                .Select(r => string.Join(" ", new[] { 0, 3, 4 }.Select(i => Convert.ToString(r.Cells[i].Value))) + " = " + r.Cells[5].Value).ToArray();
            Assert.Equal(new[] { "2024 15 12 = 14.50", "2024 2 20 = 22.50", "2025 15 12 = 10.25", "Totale   = 47.25" }, byYearDayHour);
            runner.GuiWindow.Close();
        }

        [Fact]
        public void SetsTheChartTypeOfAMeasureInTheChartViewer()
        {
            var runner = SalesCube(SalesTable.Create(), "VenditeE");
            runner.EnableSaveSettings(false);
            runner.SetGuiTypeAsInt((int)Due_GuiType.Chart);
            var chart = runner.GuiWindow.ConfigurableCubeHost.Chart;
            Assert.Throws<MITEBEX_ArgumentException>(() => runner.SetMeasureChartTypeAsString("Importo", "Line"));

            runner.LoadData();
            runner.AddDimensionColumnToRows("Reparto");
            runner.SetMeasureChartTypeAsString("Importo", "Line");
            runner.Show(null);

            Assert.True(chart.Visible);
            Assert.False(runner.GuiWindow.ConfigurableCubeHost.Grid.Visible);
            Assert.Equal(TChartView.Line, chart.GetChartSettingLayer(chart.Measures.Find("Importo")).ChartView);
            runner.GuiWindow.Close();
        }

        [Fact]
        public void RefusesWhatTheCodeChecks()
        {
            var runner = SalesCube(SalesTable.Create(), "VenditeF");
            Assert.Throws<MITEBEX_ArgumentException>(() => runner.SetQuery(""));
            Assert.Throws<MITEBEX_ArgumentException>(() => runner.AddDimensionByColumnName(" ", null));
            Assert.Throws<MITEBEX_InvalidOperationException>(() => runner.SetMeasureChartType("Importo", TChartView.Bar));
            Assert.Throws<MITEBEX_InvalidOperationException>(() => runner.SetGuiTypeAsInt(7));

            runner.SetGuiTypeAsInt((int)Due_GuiType.Grid);
            runner.LoadData();
            Assert.Throws<MITEBEX_ArgumentException>(() => runner.AddDimensionColumnToRows("Tavolo"));

            var noQuery = new Due_ConfigurableHostGuiRunner();
            noQuery.SetConnectionString(SalesTable.ConnectionString());
            var e = Assert.Throws<MITEBEX_InvalidOperationException>(() => noQuery.Show(null));
            Assert.Contains("Cannot show without a valid query", e.Message);
        }
    }
}
