using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using Due.EasyPos.Documenti;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.ContiSeparati;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.DAL;
using Due.Security;
using Due.Sys;
using Xunit;
using zennoLia;

namespace Due.OrderMan.Tests
{
    [Collection("TableService")]
    public class TableServiceTests
    {
        private readonly TableService _ts;

        public TableServiceTests(TableService ts)
        {
            _ts = ts;
        }

        private static Due_OrderManComandaManager ComandaManager { get { return Due_ManagersPool.GetManager<Due_OrderManComandaManager>(); } }
        private static Due_OrderManDocumentsManager DocumentsManager { get { return Due_ManagersPool.GetManager<Due_OrderManDocumentsManager>(); } }

        private object LastMessage(string tipo, string column)
        {
            return _ts.Scalar("SELECT " + column + " FROM PIZ_Messaggi WHERE utenteMittente = @s AND tipoMessaggio = @t ORDER BY id DESC", "@s", TableService.Serial.ToString(), "@t", tipo);
        }

        [Fact]
        public void LoginAcceptsTheRightPasswordOnlyOfAListedUser()
        {
            var users = Due_ManagersPool.GetManager<Due_OrderManUsersManager>();
            Due_OrderManUser mario = users.GetUsers().Single(u => u.ID == 1101);

            Assert.Equal("Mario", mario.Username);
            Assert.True(users.CheckPassword(mario, "1234"));
            Assert.False(users.CheckPassword(mario, "4321"));
            Assert.False(users.CheckPassword(mario, "' OR ''='"));
            Assert.False(users.CheckPassword(new Due_OrderManUser { ID = 0, Username = "" }, "1234"));
        }

        [Fact]
        public void RoomsAndTheirTablesAreListedFromTheDatabase()
        {
            Sala[] sale = _ts.DAL.GetSale(true).Where(s => s.id == 1101 || s.id == 1102).ToArray();

            Assert.Equal(new[] { "Veranda", "Giardino" }, sale.Select(s => Due_OrderManSalaUtils.GetDescrizione(s)));
            Assert.Equal(new[] { "V1", "V2" }, Due_OrderManSalaUtils.GetTavoliList(sale[0]).Select(t => t.descrizione));
            Assert.Equal("G2", Due_OrderManSalaUtils.GetTavoloByConstrainedIndex(sale[1], 5, null).descrizione);
            Assert.Null(Due_OrderManSalaUtils.GetTavoloByIndex(sale[1], 5, null));
        }

        [Fact]
        public void ATableIsLockedAndReleased()
        {
            Tavolo t = Due_OrderManTavoloUtils.GetNewTableInstanceById(11002);

            _ts.DAL.BloccaTavolo(t);
            Tavolo reloaded = Due_OrderManTavoloUtils.GetNewTableInstanceById(11002);
            Assert.True(_ts.DAL.IsTavoloBloccato(reloaded));

            _ts.DAL.SbloccaTavolo(reloaded);
            Assert.False(_ts.DAL.IsTavoloBloccato(Due_OrderManTavoloUtils.GetNewTableInstanceById(11002)));
        }

        [Fact]
        public void RowsAreAddedChangedAndTotalledThroughTheComandaManager()
        {
            Due_OrderManDevice device = _ts.NewDevice(11001);
            var margherita = _ts.Pietanza("P11001");

            ComandaManager.AddNewPietanza(device, false, null, margherita, 2, 1, 1, device.User);
            Assert.Same(margherita, device.LastAddedPietanza);
            ComandaManager.AddNewPietanza(device, false, null, _ts.Pietanza("P11002"), 1, 1, 1, device.User);

            Assert.Equal(2, ComandaManager.GetComandaItemsCountFromFlattenRepresentation(device.Comanda));
            Assert.Equal(21m, device.TotaleComanda);
            var riga = (RigaComanda)ComandaManager.GetComandaItemFromFlattenRepresentation(device.Comanda, 0);

            Assert.True(ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, riga, 1, device.User));
            Assert.Equal(27.5m, device.TotaleComanda);
            // a decrease to nothing removes the row
            Assert.True(ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, riga, -3, device.User));
            Assert.Equal(8m, device.TotaleComanda);

            // what the back office keeps: the order reloaded from the database
            Comanda reloaded = _ts.DAL.GetComanda(device.Tavolo);
            Assert.Equal(new[] { "Diavola" }, ComandaManager.GetClonedRigheComanda(reloaded).Select(r => r.descrizione));
            Assert.Equal(8m, Due_ComandaUtils.GetTotalMoney(reloaded));

            ComandaManager.DeleteOrder(device);
            Assert.Equal(0, _ts.Scalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 11001"));
        }

        [Fact]
        public void PrintedRowsNeedThePermissionToBeChanged()
        {
            Due_OrderManDevice device = _ts.NewDevice(11004);
            ComandaManager.AddNewPietanza(device, false, null, _ts.Pietanza("P11001"), 1, 1, 1, device.User);
            _ts.Execute("UPDATE PIZ_tabRigheComanda SET stampata = 1 WHERE idComanda = @c", "@c", device.Comanda.id);
            device.Comanda = _ts.DAL.GetComanda(device.Tavolo);
            var riga = ComandaManager.GetClonedRigheComanda(device.Comanda).Single();
            var lucia = new Due_OrderManUser { ID = 1102, Username = "Lucia" };

            Assert.True(ComandaManager.CanDeleteRow(device.User, riga));          // Mario: ModificaRigaStampata
            Assert.False(ComandaManager.CanDeleteRow(lucia, riga));
            Assert.False(ComandaManager.CanIncreaseRow(device.User, riga, 1));    // nobody has ModificaQtaRigaStampata
            Assert.False(ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, riga, 1, device.User));
            Assert.False(ComandaManager.CanDecreaseRow(device.User, riga, -2));

            // an operation no mapping names is denied
            Assert.False(ComandaManager.SecurityManager.CheckUserPermission("NonMappata", 1101));
            Assert.True(ComandaManager.SecurityManager.CheckUserPermission("SpostamentoComande", 1101));

            ComandaManager.RemovePietanza(device.Comanda, riga, device.User, device);
            Assert.Equal(1, _ts.Scalar("SELECT COUNT(*) FROM PIZ_tabRigheComanda WHERE idComanda = @c AND eliminata = 1", "@c", device.Comanda.id));
            Assert.Equal("Riga eliminata", _ts.Scalar("SELECT operazione FROM PIZ_LogModificheComande WHERE idTavolo = 11004 AND qta = 0"));
            ComandaManager.DeleteOrder(device);
            _ts.Execute("DELETE FROM PIZ_LogModificheComande WHERE idTavolo = 11004");
        }

        [Fact]
        public void ADocumentIsPrintableOnlyOnceEveryRowIsPrinted()
        {
            Due_OrderManDevice device = _ts.NewDevice(11003);
            ComandaManager.AddNewPietanza(device, false, null, _ts.Pietanza("P11002"), 1, 1, 1, device.User);
            string msg;

            Assert.False(DocumentsManager.IsDocumentPrintable(device, device.Comanda, out msg));
            Assert.Contains("Diavola", msg);

            _ts.Execute("UPDATE PIZ_tabRigheComanda SET stampata = 1 WHERE idComanda = @c", "@c", device.Comanda.id);
            device.Comanda = _ts.DAL.GetComanda(device.Tavolo);
            Assert.True(DocumentsManager.IsDocumentPrintable(device, device.Comanda, out msg));
            ComandaManager.DeleteOrder(device);
        }

        [Fact]
        public void APrintedDocumentReachesThePrinterServerWithTheReceivedPayments()
        {
            Due_OrderManDevice device = _ts.NewDevice(11002);
            ComandaManager.AddNewPietanza(device, false, null, _ts.Pietanza("P11001"), 1, 1, 1, device.User);
            var payments = new RalvaRioReceivedPaymentsList
            {
                new RalvaRioReceivedPayment { Value = 5m, Currency = RalvaRioReceivedMoneyCurrency.MainCurrency, CurrencyConversionFactor = 1m, Type = RalvaRioReceivedPaymentType.Cash },
                new RalvaRioReceivedPayment { Value = 1.5m, Currency = RalvaRioReceivedMoneyCurrency.MainCurrency, CurrencyConversionFactor = 1m, Type = RalvaRioReceivedPaymentType.CreditCard, Code = "VISA" }
            };
            device.PropertyBag["PendingReceivedMoney"] = payments;
            Due_DocumentType ricevuta = DocumentsManager.DocumentTypes.Single(t => t.ID == 2);

            DocumentsManager.PrintDocument(device, ricevuta, _ts.DAL.Listino);

            // the order was sent to print first, then the document with the payments
            Assert.NotNull(LastMessage("STAMPACONF", "id"));
            Assert.Equal("2", LastMessage("CREADOC", "messaggio1"));
            Assert.Equal(11002, LastMessage("CREADOC", "idTavolo"));
            Assert.Equal("5|MainCurrency|5|5|1||Cash;1.5|MainCurrency|1.5|1.5|1|VISA|CreditCard", LastMessage("CREADOC", "testoMessaggio"));
            Assert.Equal(6.5m, payments.TotalMainCurrency);
            // a receipt frees the table
            Assert.Equal(11002, device.JustFreedTable.id);
            ComandaManager.DeleteOrder(device);
        }

        [Fact]
        public void ASplitBillIsMadeFromThePendingSubOrderAndPrinted()
        {
            Due_OrderManDevice device = _ts.NewDevice(11003);
            ComandaManager.AddNewPietanza(device, false, null, _ts.Pietanza("P11001"), 2, 1, 1, device.User);
            ComandaManager.AddNewPietanza(device, false, null, _ts.Pietanza("P11002"), 1, 1, 1, device.User);
            var manager = Due_ManagersPool.GetManager<Due_OrderManContiSeparatiManager>();

            Due_OrderManSubOrderRows conto = manager.GetPendingSubOrder(device, true, false);
            RigaComanda margherite = conto.GetRigheDisponibili().First();
            conto.AddRigaSelezionata(margherite, 1);

            Assert.Same(conto, manager.GetPendingSubOrder(device, false, false));
            Assert.Equal(6.5m, conto.GetTotaleEuroSelezione());
            Assert.Equal(21m, conto.GetTotaleEuroResiduo());
            Assert.Equal(1m, conto.GetTotaleQuantitaSelezione());

            DocumentsManager.PrintSplitDocument(device, DocumentsManager.DocumentTypes.Single(t => t.ID == 0), conto);
            Assert.Equal("<" + margherite.idRiga + "::1>", LastMessage("CREADOC_C", "testoMessaggio"));
            Assert.Equal("0", LastMessage("CREADOC_C", "messaggio1"));

            manager.ResetSubOrder(device);
            Assert.Null(manager.GetPendingSubOrder(device, false, false));
            ComandaManager.DeleteOrder(device);
        }

        [Fact]
        public void MovingAnOrderAsksThePrinterServerAndRefusesTheSameTable()
        {
            Due_OrderManDevice device = _ts.NewDevice(11004);
            ComandaManager.AddNewPietanza(device, false, null, _ts.Pietanza("P11001"), 1, 1, 1, device.User);
            Tavolo g2 = device.Tavolo;
            Sala giardino = device.Sala;

            var same = Assert.Throws<Due_OrderManException>(() => ComandaManager.MoveOrder(device, giardino, g2, giardino, g2));
            Assert.Equal("Il tavolo di partenza e quello di arrivo coincidono", same.Message);

            Tavolo g1 = Due_OrderManTavoloUtils.GetNewTableInstanceById(11003);
            ComandaManager.MoveOrder(device, giardino, g2, giardino, g1);
            Assert.Equal("MCOM:11004:11003", LastMessage("MOVECOM", "testoMessaggio"));
            Assert.Equal(11003, device.Tavolo.id);
            ComandaManager.DeleteOrder(_ts.NewDevice(11004));
        }

        [Fact]
        public void ACustomerIsFoundBySearchAndSetOnTheOrder()
        {
            Due_OrderManCliente[] found = _ts.DAL.GetClientiBySearchString("ross");

            Assert.Equal(new[] { "NON ASSEGNATO", "Rossi Mario Srl" }, found.Select(c => c.Description));
            Assert.Equal(11001, found[1].ID);

            Due_OrderManDevice device = _ts.NewDevice(11001);
            _ts.DAL.SetClienteComanda(device, found[1]);
            Assert.Equal("CLICOM", LastMessage("CLICOM", "tipoMessaggio"));
            Assert.Equal(11001, _ts.Scalar("SELECT idCliente FROM PIZ_tabComande WHERE idComanda = @c", "@c", device.Comanda.id));
            Assert.True(_ts.DAL.HasClienteComanda(device));
            ComandaManager.DeleteOrder(device);
        }

        [Fact]
        public void TheDevicesListRemovesAPairOnlyWithTheDeviceStoredUnderItsKey()
        {
            var list = new Due_OrderManDevicesList();
            var first = new Due_OrderManDevice(9001, "MAX");
            var second = new Due_OrderManDevice(9002, "MAX");
            var removed = new List<Due_OrderManDevice>();
            list.Removed += (sender, args) => removed.Add(args.Device);
            list.Add(1, first);
            list.Add(2, second);

            Assert.False(list.Contains(new KeyValuePair<int, Due_OrderManDevice>(1, second)));
            Assert.False(list.Remove(new KeyValuePair<int, Due_OrderManDevice>(1, second)));
            Assert.Equal(2, list.Count);
            Assert.Empty(removed);

            Assert.True(list.Contains(new KeyValuePair<int, Due_OrderManDevice>(1, first)));
            Assert.True(list.Remove(new KeyValuePair<int, Due_OrderManDevice>(1, first)));
            Assert.Equal(new[] { first }, removed);
            Assert.Equal(new[] { 2 }, list.Keys.ToArray());
        }

        [Fact]
        public void TwoQuickPowerOnsResetTheDeviceWhenTheCounterIsTwo()
        {
            var device = new Due_OrderManDevice(9003, "MAX");
            device.AutoResetCounterForSequentialPowerOnEvents = 2;

            device.PowerState = Due_OrderManDevicePowerState.ON;
            device.PowerState = Due_OrderManDevicePowerState.ON;

            Assert.True(device.JustForcedReset);
        }

        [Fact]
        public void TheFrontOfficeIsNotifiedByUdpOnThisMachine()
        {
            using (var listener = new UdpClient(new IPEndPoint(IPAddress.Any, 6342)))
            {
                listener.Client.ReceiveTimeout = 5000;
                _ts.DAL.NotifyClients();
                IPEndPoint from = null;
                string message = Encoding.Default.GetString(listener.Receive(ref from));

                Assert.StartsWith("MODIFIED_TAV_STATE$%$", message);
            }
        }
    }
}
