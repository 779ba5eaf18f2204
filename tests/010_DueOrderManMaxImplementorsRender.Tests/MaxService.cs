using System;
using System.Collections.Specialized;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Xml;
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
using Due.OrderMan.Turni;
using Due.Security;
using Due.Sys;
using Due.Utils;
using Due.Windows.Forms;
using Xunit;

namespace Due.OrderMan.Max.Tests
{
    // The table-service server as 040's App.OnStartup starts it, on the base-station stand-in (AxEldaTor.AxOman) and the
    // restaurant database EasyPOS of the SQL Server stand-in. Data: room 1001 with tables 10001-10002, user 1001 "Anna"
    // with password 1234, dishes P10001-P10002 of category 1001.
    public sealed class MaxService : IDisposable
    {
        public const int Serial = 9010;
        public string ConnectionString { get; private set; }
        public Due_OrderManManagerMax Manager { get; private set; }
        public AxOman Station { get; private set; }
        private readonly CancellationTokenSource _printerServer = new CancellationTokenSource();

        public MaxService()
        {
            string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
            if (string.IsNullOrEmpty(server)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
            ConnectionString = "Data Source=" + server + ";Initial Catalog=EasyPOS;User ID=sa;Password=sa";
            zennoLia.BackOffice.ConnectionString = ConnectionString;
            Seed();

            var settings = new NameValueCollection();
            var doc = new XmlDocument();
            doc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OrderMan.settings.xml"));
            foreach (XmlElement e in doc.SelectNodes("//setting")) settings[e.GetAttribute("name")] = e["value"].InnerText;
            settings["OrderManConnectionDBServer"] = server;
            Due_SettingsHandler.Initialize(settings);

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
            // the host's window connects the antenna of the base station (serial port 1, 38400 baud)
            antenna.InitializeAntenna(1, 38400);

            // the printer server: marks this handheld's requests as processed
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
            foreach (string t in new[] { "PIZ_tabVariazioniRigheComanda WHERE idRiga IN (SELECT idRiga FROM PIZ_tabRigheComanda WHERE idComanda IN (SELECT idComanda FROM PIZ_tabComande WHERE idTavolo BETWEEN 10001 AND 10002))",
                "PIZ_tabRigheComanda WHERE idComanda IN (SELECT idComanda FROM PIZ_tabComande WHERE idTavolo BETWEEN 10001 AND 10002)",
                "PIZ_tabComande WHERE idTavolo BETWEEN 10001 AND 10002", "PIZ_tabTavoli WHERE idSala = 1001", "PIZ_tabSale WHERE idSala = 1001",
                "PIZ_tabPietanze WHERE idPietanza BETWEEN 10001 AND 10002", "PIZ_tabCategorie WHERE idCategoria = 1001", "tabUtenti WHERE idUtente = 1001",
                "PIZ_Messaggi WHERE utenteMittente = '" + Serial + "'" })
                Execute("DELETE FROM " + t);
            Execute("INSERT INTO PIZ_tabSale (idSala, descrizione) VALUES (1001, 'Sala')");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10001, 1001, 'S1', 1)");
            Execute("INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizione, stato) VALUES (10002, 1001, 'S2', 1)");
            Execute("INSERT INTO PIZ_tabCategorie (idCategoria, descrizione) VALUES (1001, 'Primi')");
            Execute("INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, codice, descrizione, prezzo) VALUES (10001, 1001, 'P10001', 'Carbonara', 9)");
            Execute("INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, codice, descrizione, prezzo) VALUES (10002, 1001, 'P10002', 'Amatriciana', 8.5)");
            var crypto = new Due_CryptographyManager();
            Execute("INSERT INTO tabUtenti (idUtente, Nome, Pwd, Gruppo) VALUES (1001, 'Anna', @p, 0)", "@p", crypto.Encrypt("1234", Due_CryptographyManager.CRYPTO_KEY));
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
