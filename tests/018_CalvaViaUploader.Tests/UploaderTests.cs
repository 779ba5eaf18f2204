using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using PrestaShopStandIn;
using Prestashop.Net.Api.Dal;
using Xunit;

namespace CalvaViaUploader.Tests
{
    /// <summary>Runs the uploader program against the shop stand-in and database DUE on the SQL Server stand-in.</summary>
    public class UploaderTests : IDisposable
    {
        const string Key = "TESTKEY0123456789TESTKEY01234567";
        readonly ShopServer shop;
        readonly string connectionString;

        public UploaderTests()
        {
            var server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
            if (string.IsNullOrEmpty(server))
                throw new InvalidOperationException("DUE_SQLSERVER is not set: start the SQL Server stand-in (see README).");
            connectionString = "Data Source=" + server + ";Initial Catalog=DUE;User ID=sa;Password=sa";
            shop = new ShopServer(0, Key);
            shop.Start();
            Sql(@"DELETE FROM tabWeb_Aggiornamenti; DELETE FROM tabWeb_BatchAggiornamenti; DELETE FROM AssociationKey; DELETE FROM tabCategorieWeb;
                  DELETE FROM tabArticoli; DELETE FROM tabBarcode; DELETE FROM tabArticoliCategorieWeb; DELETE FROM tabGiacenze; DELETE FROM tabClienti;
                  DELETE FROM tabDestinazioni; DELETE FROM tabTestataOrdiniCliente; DELETE FROM tabDettaglioOrdiniCliente; DELETE FROM tabCorrieri;
                  DELETE FROM tabTipologiePagamento; DELETE FROM tabListini; DELETE FROM tabPrezziVendita;
                  INSERT INTO tabCategorieWeb (id, ParentCategoryId, Nome, Descrizione, Ordine, PubblicaSuEcommerce) VALUES (1, NULL, 'Pane', 'Pane fresco', 1, 1);
                  INSERT INTO tabArticoli (idArticolo, Codice, Descrizione, DescrizioneBreve, PrezzoVendita, AliquotaIva, UM, idCategoriaWeb, Peso, PubblicaSuEcommerce)
                      VALUES (100, 'P100', 'Pagnotta integrale', 'Pagnotta di farina integrale', 3.5, 22, 'pz', 1, 0.5, 1);
                  INSERT INTO tabBarcode (idArticolo, Barcode) VALUES (100, '8001234567890');
                  INSERT INTO tabArticoliCategorieWeb (idArticolo, idCategoriaWeb) VALUES (100, 1);
                  INSERT INTO tabGiacenze (IdMagazzino, Barcode, IdArticolo, Giacenza) VALUES (1, '8001234567890', 100, 12);");
        }

        public void Dispose()
        {
            shop.Stop();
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

        /// <summary>Starts the program with its configuration pointed at the stand-ins; gives back the batch's last status.</summary>
        string Run(string switches, string host = null, string key = Key)
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory;
            var exe = Path.Combine(dir, "CalvaViaUploader.exe");
            host = host ?? shop.BaseUrl;
            File.WriteAllText(exe + ".config",
                "<?xml version=\"1.0\" encoding=\"utf-8\"?><configuration><connectionStrings>" +
                "<add name=\"SqlServer\" connectionString=\"" + connectionString + "\" /></connectionStrings><appSettings>" +
                "<add key=\"host\" value=\"" + host + "\" /><add key=\"apiKey\" value=\"" + key + "\" />" +
                "<add key=\"internetCheckUrl\" value=\"http://127.0.0.1:" + shop.Port + "/\" />" +
                "<add key=\"defaultLanguageId\" value=\"1\" /><add key=\"homeCategoryId\" value=\"2\" />" +
                "</appSettings></configuration>", Encoding.UTF8);
            var start = new ProcessStartInfo("mono", "\"" + exe + "\" " + switches) { UseShellExecute = false, WorkingDirectory = dir };
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (var process = Process.Start(start))
            {
                Assert.True(process.WaitForExit(240000), "the uploader did not end");
            }
            return (string)Sql("SELECT TOP 1 stato FROM tabWeb_BatchAggiornamenti ORDER BY id DESC");
        }

        string Shop(string path)
        {
            using (var client = new WebClient())
            {
                client.Headers[HttpRequestHeader.Authorization] = "Basic " + Convert.ToBase64String(Encoding.ASCII.GetBytes(Key + ":"));
                return client.DownloadString(shop.BaseUrl + path);
            }
        }

        [Fact]
        public void UploadSendsNewProductWithPriceAndStockAndCategory()
        {
            Sql("INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (1, 1, '100', '100')");

            Run("/carica_dati_aggiornati=1");

            var product = shop.Store.Get("products", 1);
            Assert.NotNull(product);
            Assert.Equal("Pagnotta integrale", ShopStore.Value(product, "name"));
            Assert.Equal("3.5", ShopStore.Value(product, "price"));
            Assert.Equal("8001234567890", ShopStore.Value(product, "ean13"));
            Assert.Equal("1", ShopStore.Value(product, "id_tax_rules_group"));
            var category = shop.Store.Get("categories", long.Parse(ShopStore.Value(product, "id_category_default")));
            Assert.Equal("Pane", ShopStore.Value(category, "name"));
            Assert.Contains("<quantity>12</quantity>", Shop("stock_availables?display=full&filter[id_product]=1"));
            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT RemoteKey FROM AssociationKey WHERE Entity = 'articoli' AND LocalKey = 100")));
            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabWeb_Aggiornamenti WHERE Processato = 1 AND errore IS NULL")));
            // both read back through 056 as the shop lists them
            Assert.Equal("Pagnotta integrale", new ProductDal(shop.BaseUrl, Key).GetById(1).Name.Value);
            var pane = new CategoryDal(shop.BaseUrl, Key).Get().Single().Categories.Single().Categories.Single();
            Assert.Equal("Pane", pane.Name.Value);
            Assert.Equal("Pane fresco", pane.Description.Value);
        }

        [Fact]
        public void UploadCarriesPriceAndStockChangesOfAProductAlreadyInTheShop()
        {
            Sql("INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (1, 1, '100', '100')");
            Run("/carica_dati_aggiornati=1");

            Sql("UPDATE tabArticoli SET PrezzoVendita = 3.9 WHERE idArticolo = 100; UPDATE tabGiacenze SET Giacenza = 7;" +
                "INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (1, 1, '100', '100')");
            Run("/carica_dati_aggiornati=1");

            Assert.Single(shop.Store.List("products", new System.Collections.Specialized.NameValueCollection()).Elements());
            Assert.Equal("3.9", ShopStore.Value(shop.Store.Get("products", 1), "price"));
            Assert.Contains("<quantity>7</quantity>", Shop("stock_availables?display=full&filter[id_product]=1"));
        }

        [Fact]
        public void PriceInASecondListArrivesAsOneGroupAndOneSpecificPrice()
        {
            Sql("INSERT INTO tabListini (idListino, Nome, Predefinito) VALUES (1, 'Pubblico', 1), (2, 'Rivenditori', 0);" +
                "INSERT INTO tabPrezziVendita (idArticolo, idListino, PrezzoVendita, Sconto) VALUES (100, 2, 10.0, 0)");
            for (int sync = 0; sync < 2; sync++)
            {
                Sql("INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (1, 1, '100', '100')");
                Run("/carica_dati_aggiornati=1");
            }

            var none = new System.Collections.Specialized.NameValueCollection();
            var group = shop.Store.List("groups", none).Elements().Select(g => shop.Store.Get("groups", long.Parse(g.Attribute("id").Value)))
                .Single(g => ShopStore.Value(g, "name") == "Rivenditori");
            var price = shop.Store.List("specific_prices", none).Elements().Single();
            price = shop.Store.Get("specific_prices", long.Parse(price.Attribute("id").Value));
            Assert.Equal(ShopStore.Value(group, "id"), ShopStore.Value(price, "id_group"));
            Assert.Equal("1", ShopStore.Value(price, "id_product"));
            Assert.Equal(10m, decimal.Parse(ShopStore.Value(price, "price"), System.Globalization.CultureInfo.InvariantCulture));
        }

        [Fact]
        public void UploadSendsCustomerAndRefusesOneWithoutWebUserName()
        {
            Sql("INSERT INTO tabClienti (RagioneSociale1, RagioneSociale2, Indirizzo, CAP, Paese, Stato, WebUsername, StatoCliente, Sesso) VALUES ('Mario', 'Rossi', 'Via Roma 1', '20100', 'Milano', 'Italia', 'mario.rossi@example.com', 1, 'M');" +
                "INSERT INTO tabClienti (RagioneSociale1, RagioneSociale2, StatoCliente) VALUES ('Anna', 'Bianchi', 1);");
            var mario = Convert.ToInt32(Sql("SELECT idCliente FROM tabClienti WHERE RagioneSociale1 = 'Mario'"));
            var anna = Convert.ToInt32(Sql("SELECT idCliente FROM tabClienti WHERE RagioneSociale1 = 'Anna'"));
            Sql(string.Format("INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (12, 1, '{0}', '{0}'), (12, 1, '{1}', '{1}')", mario, anna));

            Run("/carica_dati_aggiornati=1");

            var customer = shop.Store.Get("customers", 1);
            Assert.Equal("mario.rossi@example.com", ShopStore.Value(customer, "email"));
            Assert.Equal("Rossi", ShopStore.Value(customer, "lastname"));
            Assert.Equal("1", ShopStore.Value(customer, "id_gender"));
            Assert.Null(shop.Store.Get("customers", 2));
            Assert.Contains("email non valida", (string)Sql("SELECT descrizioneErrore FROM tabWeb_Aggiornamenti WHERE Codice1 = '" + anna + "'"));
            Assert.Equal(2L, Convert.ToInt64(Sql("SELECT numeroAggiornamentiProcessati FROM tabWeb_BatchAggiornamenti")));
            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT numeroErrori FROM tabWeb_BatchAggiornamenti")));
        }

        [Fact]
        public void ChangesOfACustomerAlreadyInTheShopReachTheShop()
        {
            Sql("INSERT INTO tabClienti (RagioneSociale1, RagioneSociale2, WebUsername, StatoCliente, Sesso) VALUES ('Mario', 'Rossi', 'mario.rossi@example.com', 1, 'M')");
            var mario = Convert.ToInt32(Sql("SELECT idCliente FROM tabClienti"));
            Sql(string.Format("INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (12, 1, '{0}', '{0}')", mario));
            Run("/carica_dati_aggiornati=1");

            Sql(string.Format("UPDATE tabClienti SET RagioneSociale2 = 'Verdi', WebUsername = 'mario.verdi@example.com' WHERE idCliente = {0};" +
                "INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (12, 1, '{0}', '{0}')", mario));
            Run("/carica_dati_aggiornati=1");

            Assert.Null(shop.Store.Get("customers", 2));
            var customer = shop.Store.Get("customers", 1);
            Assert.Equal("Verdi", ShopStore.Value(customer, "lastname"));
            Assert.Equal("mario.verdi@example.com", ShopStore.Value(customer, "email"));
        }

        [Fact]
        public void RepeatedChangesOfOneProductAreAllTakenAndTheProductUploaded()
        {
            // the first of the two is passed over as superseded by the second
            Sql("INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (1, 1, '100', '100'), (1, 1, '100', '100')");

            Run("/carica_dati_aggiornati=1");

            Assert.Equal("Pagnotta integrale", ShopStore.Value(shop.Store.Get("products", 1), "name"));
            Assert.Equal(0L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabWeb_Aggiornamenti WHERE Processato = 0")));
        }

        [Fact]
        public void ChangeOfAnUnsupportedKindIsRecordedAsAnError()
        {
            Sql("INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (7, 3, '1', '1')");

            Run("/carica_dati_aggiornati=1");

            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabWeb_Aggiornamenti WHERE Processato = 1 AND errore = 1")));
            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT numeroErrori FROM tabWeb_BatchAggiornamenti")));
        }

        [Fact]
        public void CustomersAddressReachesTheShopBesideAnAddressWithoutCountry()
        {
            Sql("INSERT INTO tabClienti (RagioneSociale1, RagioneSociale2, Indirizzo, CAP, Paese, Stato, WebUsername, StatoCliente, Sesso) VALUES ('Mario', 'Rossi', 'Via Roma 1', '20100', 'Milano', 'Italia', 'mario.rossi@example.com', 1, 'M')");
            var mario = Convert.ToInt32(Sql("SELECT idCliente FROM tabClienti"));
            Sql(string.Format("INSERT INTO tabDestinazioni (idCliente, Indirizzo, CAP, Citta, Provincia, Stato) VALUES ({0}, 'Via Roma 1', '20100', 'Milano', 'MI', 'Italia');" +
                "INSERT INTO tabDestinazioni (idCliente, Indirizzo, CAP, Citta, Provincia, Stato) VALUES ({0}, 'Via Verdi 2', '20100', 'Milano', 'MI', NULL);" +
                "INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (12, 1, '{0}', '{0}')", mario));

            Run("/carica_dati_aggiornati=1");

            var address = shop.Store.Get("addresses", 1);
            Assert.NotNull(address);
            Assert.Equal("Via Roma 1", ShopStore.Value(address, "address1"));
            Assert.Equal("1", ShopStore.Value(address, "id_customer"));
        }

        [Fact]
        public void DownloadWritesTheShopsOrderWithCustomerAddressAndRows()
        {
            Sql("INSERT INTO AssociationKey (Entity, LocalKey, RemoteKey) VALUES ('articoli', 100, 1)");
            var customer = shop.Store.Add("customers", System.Xml.Linq.XElement.Parse("<customer><id/><lastname>Rossi</lastname><firstname>Mario</firstname><email>mario.rossi@example.com</email></customer>"));
            shop.Store.Add("addresses", System.Xml.Linq.XElement.Parse("<address><id/><id_customer>1</id_customer><id_country>1</id_country><id_state>1</id_state><lastname>Rossi</lastname><firstname>Mario</firstname><address1>Via Roma 1</address1><postcode>20100</postcode><city>Milano</city><phone>021234567</phone></address>"));
            var order = "<order><id/><id_address_delivery>1</id_address_delivery><id_address_invoice>1</id_address_invoice><id_customer>1</id_customer><id_carrier>2</id_carrier><current_state>2</current_state><payment>Bonifico bancario</payment><total_discounts_tax_incl>0</total_discounts_tax_incl><total_paid_tax_incl>13.54</total_paid_tax_incl><total_paid_tax_excl>11.10</total_paid_tax_excl><total_shipping_tax_incl>5.00</total_shipping_tax_incl><total_shipping_tax_excl>4.10</total_shipping_tax_excl><carrier_tax_rate>22</carrier_tax_rate><conversion_rate>1</conversion_rate><associations><order_rows><order_row><product_id>1</product_id><product_attribute_id>0</product_attribute_id><product_quantity>2</product_quantity><product_name>Pagnotta integrale</product_name><product_reference>P100</product_reference><product_ean13>8001234567890</product_ean13><unit_price_tax_incl>4.27</unit_price_tax_incl><unit_price_tax_excl>3.50</unit_price_tax_excl></order_row></order_rows></associations></order>";
            // the shop's first order is its demonstration order, which the import passes over
            shop.Store.Add("orders", System.Xml.Linq.XElement.Parse(order));
            shop.Store.Add("orders", System.Xml.Linq.XElement.Parse(order));

            Run("/scarica_ordini=1");

            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabTestataOrdiniCliente")));
            Assert.Equal(13.54, Convert.ToDouble(Sql("SELECT Importo FROM tabTestataOrdiniCliente WHERE NumeroOrdine = 2")));
            Assert.Equal("Mario Rossi", (string)Sql("SELECT RagioneSociale1 FROM tabClienti"));
            Assert.Equal("Via Roma 1", (string)Sql("SELECT Indirizzo FROM tabDestinazioni"));
            Assert.Equal(2.0, Convert.ToDouble(Sql("SELECT Quantita FROM tabDettaglioOrdiniCliente WHERE idArticolo = 100")));
            Assert.Equal("Spese di trasporto", (string)Sql("SELECT Descrizione FROM tabDettaglioOrdiniCliente WHERE NumeroRiga = 2"));
            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT importOrdiniCompletatoCorrettamente FROM tabWeb_BatchAggiornamenti")));

            // a second download leaves an imported order as it is
            Run("/scarica_ordini=1");
            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabTestataOrdiniCliente")));
        }

        [Fact]
        public void DownloadTakesTheCountryOfAnAddressWithoutState()
        {
            shop.Store.Add("countries", System.Xml.Linq.XElement.Parse("<country><id/><id_zone>1</id_zone><iso_code>SM</iso_code><contains_states>0</contains_states><active>1</active><name><language id=\"1\">San Marino</language><language id=\"2\">San Marino</language></name></country>"));
            shop.Store.Add("customers", System.Xml.Linq.XElement.Parse("<customer><id/><lastname>Rossi</lastname><firstname>Mario</firstname><email>mario.rossi@example.com</email></customer>"));
            shop.Store.Add("addresses", System.Xml.Linq.XElement.Parse("<address><id/><id_customer>1</id_customer><id_country>2</id_country><lastname>Rossi</lastname><firstname>Mario</firstname><address1>Via Giacomini 5</address1><postcode>47890</postcode><city>San Marino</city></address>"));
            var order = "<order><id/><id_address_delivery>1</id_address_delivery><id_address_invoice>1</id_address_invoice><id_customer>1</id_customer><id_carrier>2</id_carrier><current_state>2</current_state><payment>Bonifico bancario</payment><total_paid_tax_incl>5.00</total_paid_tax_incl><total_paid_tax_excl>4.10</total_paid_tax_excl><conversion_rate>1</conversion_rate></order>";
            shop.Store.Add("orders", System.Xml.Linq.XElement.Parse(order));
            shop.Store.Add("orders", System.Xml.Linq.XElement.Parse(order));

            Run("/scarica_ordini=1");

            Assert.Equal("San Marino", (string)Sql("SELECT Stato FROM tabClienti"));
            Assert.Equal("San Marino", (string)Sql("SELECT Stato FROM tabDestinazioni"));
        }

        [Fact]
        public void DownloadWithAnOrderThatCannotBeImportedIsNotMarkedCorrect()
        {
            shop.Store.Add("customers", System.Xml.Linq.XElement.Parse("<customer><id/><lastname>Rossi</lastname><firstname>Mario</firstname><email>mario.rossi@example.com</email></customer>"));
            shop.Store.Add("addresses", System.Xml.Linq.XElement.Parse("<address><id/><id_customer>1</id_customer><id_country>1</id_country><lastname>Rossi</lastname><firstname>Mario</firstname><address1>Via Roma 1</address1><postcode>20100</postcode><city>Milano</city></address>"));
            var order = "<order><id/><id_address_delivery>1</id_address_delivery><id_address_invoice>1</id_address_invoice><id_customer>{0}</id_customer><id_carrier>2</id_carrier><current_state>2</current_state><payment>Bonifico bancario</payment><total_paid_tax_incl>5.00</total_paid_tax_incl><total_paid_tax_excl>4.10</total_paid_tax_excl><conversion_rate>1</conversion_rate></order>";
            shop.Store.Add("orders", System.Xml.Linq.XElement.Parse(string.Format(order, 1)));
            // order 2's customer is no longer in the shop
            shop.Store.Add("orders", System.Xml.Linq.XElement.Parse(string.Format(order, 9)));
            shop.Store.Add("orders", System.Xml.Linq.XElement.Parse(string.Format(order, 1)));

            Run("/scarica_ordini=1");

            Assert.Equal(1L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabTestataOrdiniCliente WHERE NumeroOrdine = 3")));
            Assert.Equal(0L, Convert.ToInt64(Sql("SELECT importOrdiniCompletatoCorrettamente FROM tabWeb_BatchAggiornamenti")));
        }

        [Fact]
        public void WrongApiKeyStopsTheBatchBeforeAnyUpload()
        {
            Sql("INSERT INTO tabWeb_Aggiornamenti (idTipoDato, idTipoOperazione, Codice1, Codice2) VALUES (1, 1, '100', '100')");

            var status = Run("/carica_dati_aggiornati=1", key: "WRONGKEY");

            Assert.StartsWith("La chiave di autenticazione non è valida", status);
            Assert.Null(shop.Store.Get("products", 1));
            Assert.Equal(0L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM tabWeb_Aggiornamenti WHERE Processato = 1")));
        }

        [Fact]
        public void UnreachableShopStopsTheBatch()
        {
            var status = Run("/carica_dati_aggiornati=1", host: "http://127.0.0.1:1/api/");

            Assert.StartsWith("Il web service non è disponibile", status);
        }
    }
}
