using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using Due.Data;
using Due.EasyPos.Documenti;
using Due.Security;
using Xunit;

namespace Due.EasyPos.Tests
{
    [Collection("EasyPOS")]
    public class EasyPosServicesTests
    {
        public EasyPosServicesTests() { EasyPosDatabase.RegisterConnectionManager(); }

        class User : Due_IUser
        {
            public int ID { get; set; }
            public string Username { get; set; }
        }

        static void SetStock(int idPietanza, double alert, double remaining)
        {
            EasyPosDatabase.Execute("DELETE FROM PIZ_tabGiacenzaPietanze WHERE idPietanza = @id", new SqlParameter("@id", idPietanza));
            EasyPosDatabase.Execute("INSERT INTO PIZ_tabGiacenzaPietanze (idPietanza, qtaAllarme, qtaResidua) VALUES (@id, @a, @r)",
                new SqlParameter("@id", idPietanza), new SqlParameter("@a", alert), new SqlParameter("@r", remaining));
        }

        [Fact]
        public void StockPreviewTellsUnderAlertAndOutOfStorage()
        {
            SetStock(9101, 5, 8);
            var monitor = new Due_PietanzeStorageMonitor();

            Assert.Equal(Due_StorageAlertLevel.Ok, monitor.PreviewStateForTransaction(9101, 2));
            Assert.Equal(Due_StorageAlertLevel.UnderAlertQty, monitor.PreviewStateForTransaction(9101, 3));
            Assert.Equal(Due_StorageAlertLevel.OutOfStorage, monitor.PreviewStateForTransaction(9101, 9));
            Assert.Equal(8, monitor.GetAvailability(9101));

            // the preview reads the stock again: a dish sold meanwhile counts
            SetStock(9101, 5, 4);
            Assert.Equal(Due_StorageAlertLevel.UnderAlertQty, monitor.PreviewStateForTransaction(9101, 1));
            Assert.Equal(4, monitor.GetAvailability(9101));
        }

        [Fact]
        public void DishNotKeptInStockIsAlwaysOk()
        {
            var monitor = new Due_PietanzeStorageMonitor();
            Assert.Equal(Due_StorageAlertLevel.Ok, monitor.PreviewStateForTransaction(-777, 1000));
            Assert.Null(monitor.GetStorageState(-777));
            Assert.Equal(0, monitor.GetAvailability(-777));
        }

        [Fact]
        public void HandheldLicenceIsRefusedForAnUnknownSerial()
        {
            var manager = new Due_PdaLicenseManager();
            List<string> parameters;
            using (var conn = new SqlConnection(EasyPosDatabase.ConnectionString))
            {
                Assert.False(manager.IsSupportedDevice(conn, "UNKNOWN-" + Guid.NewGuid(), out parameters));
            }
            Assert.Null(parameters);
            Assert.Throws<ArgumentException>(() => manager.IsSupportedDevice(new SqlConnection(EasyPosDatabase.ConnectionString), "", out parameters));
        }

        [Fact]
        public void OrderChangeIsLogged()
        {
            string descr = "Margherita " + Guid.NewGuid().ToString("N").Substring(0, 8);
            new Due_ComandaLogManager().Log(new User { ID = 4, Username = "mario" }, "Sala 1", "T5", "MODIFICA", "Margherita", 1, 6.5, descr, 2, 13, 1, 5);

            Assert.Equal(4, EasyPosDatabase.Scalar("SELECT idUtente FROM PIZ_LogModificheComande WHERE descrizione = @d", new SqlParameter("@d", descr)));
            Assert.Equal(2.0, EasyPosDatabase.Scalar("SELECT qta FROM PIZ_LogModificheComande WHERE descrizione = @d", new SqlParameter("@d", descr)));
            Assert.Throws<ArgumentNullException>(() => new Due_ComandaLogManager().Log(null, "", "", "", "", 0, 0, "", 0, 0, 0, 0));
        }

        [Fact]
        public void FrontOfficeVersionIsReadFromTheDatabase()
        {
            EasyPosDatabase.Execute("DELETE FROM PIZ_tabVersione");
            var manager = new Due_EasyPosDbVersionManager();
            Assert.Null(manager.GetFrontOfficeVersion());

            EasyPosDatabase.Execute("INSERT INTO PIZ_tabVersione (Versione) VALUES ('5.7.16')");
            Assert.Equal(new Version(5, 7, 16, 0), manager.GetFrontOfficeVersion());
        }

        [Fact]
        public void DocumentTypesCanBeFilteredById()
        {
            var factory = new Due_DocumentTypesFactory();
            Assert.Equal(6, factory.GetValues().Count);

            List<Due_DocumentType> abroad = factory.GetValues(t => new[] { 0, 3 }.Contains(t.Value.ID));
            Assert.Equal(new[] { "Preconto", "Fattura" }, abroad.Select(t => t.Name));
        }
    }
}
