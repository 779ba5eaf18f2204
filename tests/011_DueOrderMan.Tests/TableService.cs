using System;
using System.Data.SqlClient;
using System.Reflection;
using Due.Globalization;
using Due.Utils;
using System.Threading;
using System.Threading.Tasks;
using Due.Crypto;
using Due.Data;
using Due.EasyPos;
using Due.EasyPos.PrinterServer;
using Due.Net;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.ContiSeparati;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.SpostaRigheComanda;
using Due.OrderMan.DAL;
using Due.Security;
using Due.Sys;
using Due.Windows.Forms;
using Xunit;
using zennoLia;

namespace Due.OrderMan.Tests
{
    // The table-service core as the table-service app (040) starts it: the app's settings (with the database server
    // DUE_SQLSERVER names), the managers in the pool in the app's order, on the restaurant database EasyPOS
    // of the SQL Server stand-in. The data of these tests: room 1101/1102, tables 11001-11004, users 1101/1102, dishes 11001-11003.
    public sealed class TableService : IDisposable
    {
        public const int Serial = 9011;
        public Due_OrderManDAL DAL { get; private set; }
        public string ConnectionString { get; private set; }
        private readonly CancellationTokenSource _printerServer = new CancellationTokenSource();

        public TableService()
        {
            string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
            if (string.IsNullOrEmpty(server)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
            ConnectionString = "Data Source=" + server + ";Initial Catalog=EasyPOS;User ID=sa;Password=sa";
            BackOffice.ConnectionString = ConnectionString;
            Seed();

            // the app's settings, as App.OnStartup hands them to the managers, with the database server DUE_SQLSERVER names
            BelneDex.Properties.Settings.Default.OrderManConnectionDBServer = server;
            Due_SettingsHandler.Initialize(BelneDex.Properties.Settings.Default);

            // the string tables, as App.SetupGlobalization loads them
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
            DAL = Due_ManagersPool.AddManager(new Due_OrderManDAL());
            DAL.Initialize();
            Due_ManagersPool.AddManager(new Due_SecurityMappedManager(DAL)).InitializeFromSettings("SecurityMappings");
            Due_ManagersPool.AddManager(new Due_PrinterServerMessagesSpooler());
            Due_ManagersPool.AddManager(new Due_ComandaLogManager());
            Due_ManagersPool.AddManager(new Due_OrderManCentroProduzioneManager());
            Due_ManagersPool.AddManager(new Due_OrderManClientiManager());
            Due_ManagersPool.AddManager(new Due_OrderManUsersManager());
            Due_ManagersPool.AddManager(new Due_OrderManDocumentsManager());
            Due_ManagersPool.AddManager(new Due_OrderManComandaManager());
            Due_ManagersPool.AddManager(new Due_OrderManContiSeparatiManager());
            Due_ManagersPool.AddManager(new Due_OrderManSpostaRigheComandaManager());
            // the handhelds' manager of the screens (part 010), whose settings the devices read
            Due_ManagersPool.AddManager("Due.OrderMan.Max.Implementors.Due_OrderManManagerMax", new Due_BaseManager());

            // the printer server: spools the requests of this test's handheld as they come
            Task.Run(() =>
            {
                while (!_printerServer.IsCancellationRequested)
                {
                    try { Execute("UPDATE PIZ_Messaggi SET elaborato = 1 WHERE elaborato = 0 AND utenteMittente = @s", "@s", Serial.ToString()); } catch { }
                    Thread.Sleep(100);
                }
            });
        }

        private void Seed()
        {
            foreach (string t in new[] { "PIZ_tabVariazioniRigheComanda WHERE idRiga IN (SELECT idRiga FROM PIZ_tabRigheComanda WHERE idComanda IN (SELECT idComanda FROM PIZ_tabComande WHERE idTavolo BETWEEN 11001 AND 11004))",
                "PIZ_tabRigheComanda WHERE idComanda IN (SELECT idComanda FROM PIZ_tabComande WHERE idTavolo BETWEEN 11001 AND 11004)",
                "PIZ_tabComande WHERE idTavolo BETWEEN 11001 AND 11004", "PIZ_tabTavoli WHERE idSala IN (1101, 1102)", "PIZ_tabSale WHERE idSala IN (1101, 1102)",
                "PIZ_tabPietanze WHERE idPietanza BETWEEN 11001 AND 11003", "PIZ_tabCategorie WHERE idCategoria = 1101", "tabUtenti WHERE idUtente IN (1101, 1102)",
                "tabPermessi WHERE IdGruppo = 1101", "PIZ_tabClienti WHERE idCliente IN (11001, 11002)", "PIZ_Messaggi WHERE utenteMittente = '" + Serial + "'" })
                Execute("DELETE FROM " + t);
            Execute("INSERT INTO PIZ_tabSale (idSala, descrizione) VALUES (1101, 'Veranda')");
            Execute("INSERT INTO PIZ_tabSale (idSala, descrizione) VALUES (1102, 'Giardino')");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (11001, 1101, 'V1', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (11002, 1101, 'V2', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (11003, 1102, 'G1', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (11004, 1102, 'G2', 1)");
            Execute("INSERT INTO PIZ_tabCategorie (idCategoria, descrizione) VALUES (1101, 'Pizze')");
            Execute("INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, codice, descrizione, prezzo) VALUES (11001, 1101, 'P11001', 'Margherita', 6.5)");
            Execute("INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, codice, descrizione, prezzo) VALUES (11002, 1101, 'P11002', 'Diavola', 8)");
            var crypto = new Due_CryptographyManager();
            Execute("INSERT INTO tabUtenti (idUtente, Nome, Pwd, Gruppo) VALUES (1101, 'Mario', @p, 1101)", "@p", crypto.Encrypt("1234", Due_CryptographyManager.CRYPTO_KEY));
            Execute("INSERT INTO tabUtenti (idUtente, Nome, Pwd, Gruppo) VALUES (1102, 'Lucia', @p, 0)", "@p", crypto.Encrypt("abcd", Due_CryptographyManager.CRYPTO_KEY));
            // Mario's group may delete printed rows (1) and move orders (6)
            Execute("INSERT INTO tabPermessi (IdGruppo, CodiceOperazione, Abilita) VALUES (1101, 1, 1)");
            Execute("INSERT INTO tabPermessi (IdGruppo, CodiceOperazione, Abilita) VALUES (1101, 6, 1)");
            Execute("INSERT INTO PIZ_tabClienti (idCliente, ragioneSociale) VALUES (11001, 'Rossi Mario Srl')");
            Execute("INSERT INTO PIZ_tabClienti (idCliente, ragioneSociale) VALUES (11002, 'Bianchi Ristorazione')");
        }

        public Due_OrderManDevice NewDevice(int idTavolo)
        {
            var device = new Due_OrderManDevice(Serial, "MAX");
            device.User = new Due_OrderManUser { ID = 1101, Username = "Mario" };
            Sala sala = null;
            Tavolo tavolo = null;
            foreach (Sala s in DAL.GetSale(true))
                foreach (Tavolo t in s.tavoli)
                    if (t.id == idTavolo) { sala = s; tavolo = t; }
            device.Sala = sala;
            device.Tavolo = tavolo;
            device.Comanda = DAL.GetComanda(tavolo);
            return device;
        }

        public Pietanza Pietanza(string codice)
        {
            return DAL.Listino.GetPietanzaByCodice(ref codice);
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

    [CollectionDefinition("TableService")]
    public class TableServiceCollection : ICollectionFixture<TableService> { }
}
