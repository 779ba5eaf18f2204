using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using AxEldaTor;
using Due.Crypto;
using Due.Data;
using Due.EasyPos;
using Due.EasyPos.PrinterServer;
using Due.Fidelity;
using Due.Globalization;
using Due.Net;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.ContiSeparati;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.SpostaRigheComanda;
using Due.OrderMan.DAL;
using Due.OrderMan.Max;
using Due.OrderMan.Max.Implementors;
using Due.OrderMan.Max.Implementors.Rendering;
using Due.OrderMan.Max.Implementors.Rendering.FaxRiga;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using Due.OrderMan.Max.Implementors.Rendering.Usernames;
using Due.OrderMan.Turni;
using Due.Security;
using Due.Sys;
using Due.Utils;
using EldaTor;
using Due.Windows.Forms;
using Xunit;

namespace Due.OrderMan.Max.Tests
{
    // The table-service server as 040's App.OnStartup starts it, on the base-station stand-in (AxEldaTor.AxOman) and the
    // restaurant database EasyPOS of the SQL Server stand-in. Data: room 1001 "Sala" with tables 10001-10012 (S1-S12, S9 occupied), room 1002, user 1001 "Anna"
    // with password 1234 (group 1001), dishes P10001-P10004 of category 1001 with the variation "Pecorino", production
    // centre 1001 "Cucina".
    public sealed class MaxService : IDisposable
    {
        public const int Serial = 9010;
        // the handhelds of the tests: serial numbers 9010-9019
        private const string Handhelds = "901_";
        public string ConnectionString { get; private set; }
        public Due_OrderManManagerMax Manager { get; private set; }
        public AxOman Station { get; private set; }
        private readonly CancellationTokenSource _printerServer = new CancellationTokenSource();

        public MaxService()
        {
            // the host is a program: its assembly is the entry assembly (the version the handheld shows at start)
            if (Assembly.GetEntryAssembly() == null) AppDomain.CurrentDomain.ExecuteAssembly(typeof(Host).Assembly.Location);
            string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
            if (string.IsNullOrEmpty(server)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
            ConnectionString = "Data Source=" + server + ";Initial Catalog=EasyPOS;User ID=sa;Password=sa";
            zennoLia.BackOffice.ConnectionString = ConnectionString;
            Seed();

            // the app's settings, as App.OnStartup hands them to the managers, with the database server DUE_SQLSERVER names
            BelneDex.Properties.Settings.Default.OrderManConnectionDBServer = server;
            Due_SettingsHandler.Initialize(BelneDex.Properties.Settings.Default);

            if (Due_LocalizationManager.LocalizationProviders.Count == 0)
            {
                Assembly myAssembly = Assembly.Load("BelneDexResources");
                Due_LocalizationManager.LocalizationProviders.Add(new Due_ResourceFileProvider("BelneDexResources.Resources", myAssembly));
                Due_LocalizationManager.LocalizationProviders.Add(new Due_ResourceFileProvider("RalvaRioResources.Resources", Due_ReflectionUtils.LoadReferencedAssemblyResources(myAssembly, "RalvaRioResources.dll")));
                Due_LocalizationManager.LocalizationProviders.Add(new Due_ResourceFileProvider("MelviTroResources.Resources", Due_ReflectionUtils.LoadReferencedAssemblyResources(myAssembly, "MelviTroResources.dll")));
            }

            // as App.OnStartup registers them
            Due_ManagersPool.Clear();
            Due_ManagersPool.AddManager(new Due_ConnectionManager(new Due_OrderManSqlConnectionProvider()));
            Due_ManagersPool.AddManager(new Due_UdpMessagesManager());
            Due_ManagersPool.AddManager(new Due_PdaLicenseManager());
            Due_ManagersPool.AddManager(new Due_CryptographyManager());
            Due_OrderManDAL dal = Due_ManagersPool.AddManager(new Due_OrderManDAL());
            dal.Initialize();
            Due_ManagersPool.AddManager(new Due_SecurityMappedManager(dal)).InitializeFromSettings("SecurityMappings");
            Due_ManagersPool.AddManager(new Due_FidelityManager());
            Due_ManagersPool.AddManager(new RalvaRioTurniManager());
            Due_ManagersPool.AddManager(new Due_PrinterServerMessagesSpooler());
            Due_ManagersPool.AddManager(new Due_ComandaLogManager());
            Due_ManagersPool.AddManager(new RalvaRioChecksumManager());
            Due_ManagersPool.AddManager(new RalvaRioMenuCardSurfaceHandler());
            Due_ManagersPool.AddManager(new RalvaRioFaxRigaHandler());
            Due_ManagersPool.AddManager(new Due_OrderManCentroProduzioneManager());
            Due_ManagersPool.AddManager(new Due_OrderManClientiManager());
            Due_ManagersPool.AddManager(new Due_OrderManUsersManager());
            Due_ManagersPool.AddManager(new Due_OrderManDocumentsManager());
            Due_ManagersPool.AddManager(new Due_OrderManComandaManager());
            Due_ManagersPool.AddManager(new Due_OrderManMoneyManager());
            Due_ManagersPool.AddManager(new Due_OrderManContiSeparatiManager());
            Due_ManagersPool.AddManager(new Due_OrderManSpostaRigheComandaManager());
            RalvaRioAntennaDriver antenna = Due_ManagersPool.AddManager(new RalvaRioAntennaDriver());
            Due_ManagersPool.AddManager(new RalvaRioChannelDriver());
            Due_ManagersPool.AddManager(new RalvaRioDisplayDriver());
            Due_ManagersPool.AddManager(new RalvaRioDevicesManager());
            Manager = Due_ManagersPool.AddManager(new Due_OrderManManagerMax());
            Station = antenna.OrderManCtrl;
            // as the app's main window connects the antenna of the base station
            antenna.InitializeAntenna(BelneDex.Properties.Settings.Default.AntennaPortNumber, BelneDex.Properties.Settings.Default.AntennaBaudRate);

            // the printer server: prints the orders sent (STAMPACONF: the table's rows are printed) and marks the
            // test handhelds' requests as processed
            Task.Run(() =>
            {
                while (!_printerServer.IsCancellationRequested)
                {
                    try
                    {
                        Execute("UPDATE PIZ_tabRigheComanda SET stampata = 1 WHERE stampata = 0 AND idComanda IN (SELECT c.idComanda FROM PIZ_tabComande c JOIN PIZ_Messaggi m ON m.idTavolo = c.idTavolo WHERE m.elaborato = 0 AND m.tipoMessaggio = 'STAMPACONF' AND m.utenteMittente LIKE @s)", "@s", Handhelds);
                        Execute("UPDATE PIZ_Messaggi SET elaborato = 1 WHERE elaborato = 0 AND utenteMittente LIKE @s", "@s", Handhelds);
                    }
                    catch { }
                    Thread.Sleep(100);
                }
            });
        }

        private void Seed()
        {
            foreach (string t in new[] { "PIZ_tabVariazioniRigheComanda WHERE idRiga IN (SELECT idRiga FROM PIZ_tabRigheComanda WHERE idComanda IN (SELECT idComanda FROM PIZ_tabComande WHERE idTavolo BETWEEN 10001 AND 10012))",
                "PIZ_tabRigheComanda WHERE idComanda IN (SELECT idComanda FROM PIZ_tabComande WHERE idTavolo BETWEEN 10001 AND 10012)",
                "PIZ_tabComande WHERE idTavolo BETWEEN 10001 AND 10012", "PIZ_tabTavoli WHERE idSala = 1001", "PIZ_tabSale WHERE idSala IN (1001, 1002)",
                "PIZ_tabPietanze WHERE idPietanza BETWEEN 10001 AND 10009", "PIZ_tabCategorie WHERE idCategoria = 1001",
                "PIZ_tabCategorieCatVariazioni WHERE idCategoria = 1001", "PIZ_tabVariazioni WHERE idVariazione = 10001", "PIZ_tabCategorieVariazioni WHERE idCategoriaVariazioni = 1001", "tabUtenti WHERE idUtente = 1001", "tabPermessi WHERE IdGruppo = 1001", "PIZ_tabFaxCentriProduzione WHERE idCentro = 1001", "PIZ_tabCentriProduzione WHERE idCentro = 1001",
                "PIZ_Messaggi WHERE utenteMittente LIKE '" + Handhelds + "'" })
                Execute("DELETE FROM " + t);
            Execute("INSERT INTO PIZ_tabSale (idSala, descrizione) VALUES (1001, 'Sala')");
            // a second room: the waiter chooses the room, then the table (also when other rooms are there)
            Execute("INSERT INTO PIZ_tabSale (idSala, descrizione) VALUES (1002, 'Terrazza')");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10001, 1001, 'S1', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10002, 1001, 'S2', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10003, 1001, 'S3', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10004, 1001, 'S4', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10005, 1001, 'S5', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10006, 1001, 'S6', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10007, 1001, 'S7', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10008, 1001, 'S8', 1)");
            // a table taken by an order of the front office (state 2, occupied)
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10009, 1001, 'S9', 2)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10010, 1001, 'S10', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10011, 1001, 'S11', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10012, 1001, 'S12', 1)");
            Execute("INSERT INTO PIZ_tabCategorie (idCategoria, descrizione) VALUES (1001, 'Primi')");
            Execute("INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, codice, descrizione, prezzo) VALUES (10001, 1001, 'P10001', 'Carbonara', 9)");
            Execute("INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, codice, descrizione, prezzo) VALUES (10002, 1001, 'P10002', 'Amatriciana', 8.5)");
            // dearer dishes: with prices, their rows leave no room for the name on the 10-character row
            Execute("INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, codice, descrizione, prezzo) VALUES (10003, 1001, 'P10003', 'Fiorentina', 45)");
            Execute("INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, codice, descrizione, prezzo) VALUES (10004, 1001, 'P10004', 'Menu degustazione', 120)");
            Execute("INSERT INTO PIZ_tabCentriProduzione (idCentro, descrizione) VALUES (1001, 'Cucina')");
            Execute("INSERT INTO PIZ_tabCategorieVariazioni (idCategoriaVariazioni, descrizione) VALUES (1001, 'Aggiunte')");
            Execute("INSERT INTO PIZ_tabVariazioni (idVariazione, idCategoriaVariazioni, codice, descrizione, prezzoA, prezzoB, prezzoC, prezzoDim) VALUES (10001, 1001, 'V10001', 'Pecorino', 1, 1, 1, 0)");
            Execute("INSERT INTO PIZ_tabCategorieCatVariazioni (idCategoria, idCategoriaVariazioni) VALUES (1001, 1001)");
            var crypto = new Due_CryptographyManager();
            // Anna's group may move orders (6), print pre-bills and receipts (20-22)
            foreach (int operation in new[] { 6, 20, 21, 22 })
                Execute("INSERT INTO tabPermessi (IdGruppo, CodiceOperazione, Abilita) VALUES (1001, @o, 1)", "@o", operation);
            Execute("INSERT INTO tabUtenti (idUtente, Nome, Pwd, Gruppo) VALUES (1001, 'Anna', @p, 1001)", "@p", crypto.Encrypt("1234", Due_CryptographyManager.CRYPTO_KEY));
        }

        // The licence check stays in force: a test begins behind it, in the state the program is in once a handheld has
        // passed it (ExecuteEventFunction: GetNewDevice, then the device joins the connected devices), and powers it on.
        public Due_OrderManDevice PowerOnPastLicenceCheck(int serial)
        {
            RalvaRioDevicesManager devices = Manager.Devices;
            Due_OrderManDevice device = devices.GetNewDevice(serial, "MAX", false);
            devices.Devices.Add(serial, device);
            Station.SimulateMaxPowerOn(serial);
            return device;
        }

        // The waiter picks a name from the user list and types a password on the keyboard, closing it with OK (17).
        public void Login(int serial, string user, string password)
        {
            List<string> users = Station.Handheld(serial).List(RalvaRioUsernamesBase.LIST_USERNAMES).Texts.ToList();
            Station.SimulateKeyString(serial, 0, string.Empty, RalvaRioUsernamesBase.LIST_USERNAMES + (char)users.IndexOf(user));
            Station.SimulateKeyString(serial, 0, string.Empty, password + (char)17);
        }

        // The handheld opens the list of a touch key (the categories' "CAT"), then the waiter picks an item by its text;
        // a category's item opens its dishes.
        public void PickFromList(int serial, string text, int multiplier, LIST_CLOSING_REASONS closeReason)
        {
            List<string> items = Station.Handheld(serial).ShownList.Texts.ToList();
            int index = items.IndexOf(text);
            if (index < 0) index = items.FindIndex(t => t.StartsWith(text));
            Assert.True(index > 0, text + " is not in the list");
            Station.SimulateListItemSelected(serial, index, multiplier, closeReason);
        }

        public void AddDish(int serial, string category, string dish, int quantity)
        {
            Station.SimulateTouch(serial, 98);
            PickFromList(serial, category, 1, LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NOT_CLOSED_YET);
            PickFromList(serial, dish, quantity, LIST_CLOSING_REASONS.LIST_CLOSED_BY_END);
        }

        // On the main screen the waiter opens the room list (its key's list "lsle"), picks the room, then opens the
        // list of the room's tables (the key drawn for it) and picks the table.
        public void ChooseRoomAndTable(int serial, string room, string table)
        {
            SimulatedHandheld h = Station.Handheld(serial);
            Station.SimulateTouch(serial, (short)h.TouchAreas.Last(a => a.ListFile == "lsle").Key);
            PickFromList(serial, room, 1, LIST_CLOSING_REASONS.LIST_CLOSED_BY_END);
            TouchArea tables = h.TouchAreas.Last(a => h.List(a.ListFile) != null && h.List(a.ListFile).Texts.First() == "Elenco tavoli" + room);
            Station.SimulateTouch(serial, (short)tables.Key);
            PickFromList(serial, table, 1, LIST_CLOSING_REASONS.LIST_CLOSED_BY_END);
        }

        // Power on past the licence check, login, room and table chosen: the main screen of the table's order.
        public Due_OrderManDevice OpenTable(int serial, string table)
        {
            Due_OrderManDevice device = PowerOnPastLicenceCheck(serial);
            Login(serial, "Anna", "1234");
            Station.SimulateTouch(serial, 17);
            ChooseRoomAndTable(serial, "Sala", table);
            return device;
        }

        // The order is sent with the toolbar's print key; the printer server prints its rows.
        public void SendOrder(int serial, int idTavolo)
        {
            Station.SimulateTouch(serial, 156);
            for (int i = 0; i < 50 && Convert.ToInt64(Scalar("SELECT COUNT(*) FROM PIZ_tabRigheComanda r JOIN PIZ_tabComande c ON c.idComanda = r.idComanda WHERE c.idTavolo = @t AND r.stampata = 0", "@t", idTavolo)) > 0; i++)
                Thread.Sleep(100);
        }

        // The waiter touches the line of the screen that shows this text.
        public void TouchLine(int serial, string text)
        {
            SimulatedHandheld h = Station.Handheld(serial);
            ScreenText line = h.Texts.First(t => t.Text.Contains(text));
            Assert.True(Station.SimulateTouchAt(serial, line.X + 1, line.Y + 1), "no key under " + text);
        }

        public SimulatedHandheld Handheld
        {
            get { return Station.Handheld(Serial); }
        }

        public object Scalar(string sql, params object[] nameValues)
        {
            using (var conn = new SqlConnection(ConnectionString))
            using (var cmd = Command(conn, sql, nameValues))
            {
                conn.Open();
                object v = cmd.ExecuteScalar();
                return v == DBNull.Value ? null : v;
            }
        }

        public void Execute(string sql, params object[] nameValues)
        {
            using (var conn = new SqlConnection(ConnectionString))
            using (var cmd = Command(conn, sql, nameValues))
            {
                conn.Open();
                cmd.ExecuteNonQuery();
            }
        }

        private static SqlCommand Command(SqlConnection conn, string sql, object[] nameValues)
        {
            var cmd = new SqlCommand(sql, conn);
            for (int i = 0; i < nameValues.Length; i += 2) cmd.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1]);
            return cmd;
        }

        public void Dispose()
        {
            _printerServer.Cancel();
        }
    }

    [CollectionDefinition("MaxService")]
    public class MaxServiceCollection : ICollectionFixture<MaxService> { }
}
