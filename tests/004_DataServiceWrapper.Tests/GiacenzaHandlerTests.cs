using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using DataServiceWrapper;
using DataServiceWrapper.Interfaces;
using StockServiceStandIn;
using Xunit;

namespace DataServiceWrapper.Tests
{
    /// <summary>Pulls stock from the stock-service stand-in into tabGiacenze of database DUE_GIACENZE on the SQL Server stand-in.</summary>
    public class GiacenzaHandlerTests : IDisposable
    {
        readonly StockServer service;
        readonly string connectionString;

        public GiacenzaHandlerTests()
        {
            var server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
            if (string.IsNullOrEmpty(server))
                throw new InvalidOperationException("DUE_SQLSERVER is not set: start the SQL Server stand-in (see README).");
            connectionString = "Data Source=" + server + ";Initial Catalog=DUE_GIACENZE;User ID=sa;Password=sa";
            service = new StockServer(0, "user", "secret");
            service.Sets["tabGiacenze"].Add(Row(1, "800000000001", 10, 5));
            service.Sets["tabGiacenze"].Add(Row(1, "800000000002", 11, 7.5));
            service.Sets["tabGiacenze"].Add(Row(2, "800000000001", 10, 3));
            service.Start();
            Sql("DELETE FROM tabGiacenze; DELETE FROM tabBarcode; INSERT INTO tabBarcode (idArticolo, Barcode, Annullato) VALUES (10, '800000000001', 0);" +
                "INSERT INTO tabGiacenze (IdMagazzino, Barcode, IdArticolo, Giacenza) VALUES (1, '800000000001', 10, 99)");
        }

        static Dictionary<string, object> Row(int magazzino, string barcode, int articolo, double giacenza)
        {
            return new Dictionary<string, object>
            {
                { "IdGiacenza", 0 }, { "IdMagazzino", magazzino }, { "Barcode", barcode }, { "IdArticolo", articolo },
                { "Giacenza", giacenza }, { "Ordinato", 0 }, { "Arrivato", 0 }, { "Impegnato", 0 }, { "Disponibile", giacenza }, { "ScortaMinima", 0 }
            };
        }

        public void Dispose()
        {
            service.Stop();
        }

        object Sql(string sql)
        {
            using (var connection = new SqlConnection(connectionString))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = sql;
                    return command.ExecuteScalar();
                }
            }
        }

        string Rows(string where)
        {
            var text = "";
            using (var connection = new SqlConnection(connectionString))
            {
                connection.Open();
                using (var command = new SqlCommand("SELECT IdArticolo, IdMagazzino, Barcode, Giacenza FROM tabGiacenze " + where + " ORDER BY IdArticolo, IdMagazzino, Barcode", connection))
                using (var reader = command.ExecuteReader())
                    while (reader.Read())
                        text += reader[0] + "/" + reader[1] + "/" + reader[2] + "=" + Convert.ToDouble(reader[3]).ToString(System.Globalization.CultureInfo.InvariantCulture) + " ";
            }
            return text;
        }

        IGiacenzaHandler Handler(string password = "secret")
        {
            var configurator = new WrapperConfigurator();
            configurator.Configure(connectionString, service.BaseUrl, "user", password);
            return (IGiacenzaHandler)configurator.BuildHandler(HandlerTypes.GIACENZA_HANDLER);
        }

        [Fact]
        public void ByBarcodeReplacesTheStockOfTheGivenBarcodesAndWarehouses()
        {
            var result = Handler().GetGiacenzaArticoliByBarcode(new List<string> { "800000000001" }, new List<string> { "1" }, false);

            Assert.True(string.IsNullOrEmpty(result), result);
            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabGiacenze")));
            Assert.Equal(5.0, Convert.ToDouble(Sql("SELECT Giacenza FROM tabGiacenze WHERE IdMagazzino = 1 AND Barcode = '800000000001'")));
        }

        [Fact]
        public void ByWarehouseUpdatesKnownRowsAndSkipsBarcodesNotInTheCatalogue()
        {
            var result = Handler().GetGiacenza(new List<int> { 1 }, true, false);

            Assert.True(string.IsNullOrEmpty(result), result);
            Assert.Equal(5.0, Convert.ToDouble(Sql("SELECT Giacenza FROM tabGiacenze WHERE IdMagazzino = 1 AND Barcode = '800000000001'")));
            Assert.Equal(0L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabGiacenze WHERE Barcode = '800000000002'")));
        }

        [Fact]
        public void AllWarehousesDeleteFirstReplacesTheStockOfEveryWarehouse()
        {
            var result = Handler().GetGiacenza(new List<int>(), false, true);

            Assert.True(string.IsNullOrEmpty(result), result);
            Assert.Equal(2L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabGiacenze WHERE IdMagazzino = 1")));
            Assert.Equal(5.0, Convert.ToDouble(Sql("SELECT Giacenza FROM tabGiacenze WHERE IdMagazzino = 1 AND Barcode = '800000000001'")));
            Assert.Equal(3.0, Convert.ToDouble(Sql("SELECT Giacenza FROM tabGiacenze WHERE IdMagazzino = 2")));
        }

        [Fact]
        public void ArticlesUpdateModeKeepsOneRowPerArticleAndWarehouse()
        {
            foreach (var r in new[] { Row(1, "800000000201", 201, 21), Row(2, "800000000201", 201, 22), Row(3, "800000000201", 201, 23),
                                      Row(1, "800000000202", 202, 12), Row(3, "800000000202", 202, 32) })
                service.Sets["tabGiacenze"].Add(r);
            Sql("INSERT INTO tabGiacenze (IdMagazzino, Barcode, IdArticolo, Giacenza) VALUES (4, '800000000201', 201, 40)");
            const string expected = "201/1/800000000201=21 201/2/800000000201=22 201/3/800000000201=23 201/4/800000000201=40 202/1/800000000202=12 202/3/800000000202=32 ";

            for (int run = 0; run < 2; run++)
            {
                Assert.Null(Handler().GetGiacenzaArticoli(new List<int> { 201, 202 }, false, false));
                Assert.Equal(expected, Rows("WHERE IdArticolo IN (201, 202)"));
            }
        }

        [Fact]
        public void ByWarehouseUpdateModeSavesFractionalStockUnderAnItalianCulture()
        {
            var culture = System.Globalization.CultureInfo.CurrentCulture;
            System.Globalization.CultureInfo.CurrentCulture = new System.Globalization.CultureInfo("it-IT");
            try
            {
                Assert.Null(Handler().GetGiacenza(new List<int> { 1 }, false, false));
            }
            finally
            {
                System.Globalization.CultureInfo.CurrentCulture = culture;
            }
            Assert.Equal(7.5, Convert.ToDouble(Sql("SELECT Giacenza FROM tabGiacenze WHERE Barcode = '800000000002'")));
        }

        [Fact]
        public void WrongPasswordGivesAnErrorAndLeavesTheStock()
        {
            var result = Handler("wrong").GetGiacenza(new List<int> { 1 }, false, false);

            Assert.False(string.IsNullOrEmpty(result));
            Assert.Equal(99.0, Convert.ToDouble(Sql("SELECT Giacenza FROM tabGiacenze WHERE IdMagazzino = 1")));
        }

        [Fact]
        public void ByBarcodeWithWrongPasswordGivesAnErrorAndLeavesTheStock()
        {
            var result = Handler("wrong").GetGiacenzaArticoliByBarcode(new List<string> { "800000000001" }, new List<string> { "1" }, false);

            Assert.False(string.IsNullOrEmpty(result));
            Assert.Equal(99.0, Convert.ToDouble(Sql("SELECT Giacenza FROM tabGiacenze WHERE IdMagazzino = 1")));
        }
    }
}
