/*
 * Copies stock records from an OData REST service, reached over HTTP basic authentication, into
 * the local SQL Server table dbo.tabGiacenze. The public methods choose records by article ID, by
 * barcode plus warehouse, by warehouse ID (included or excluded) or by warehouse description. They
 * then take one of two paths: delete the matching local rows and bulk-insert through the LINQ data
 * context, or update or insert row by row with ADO.NET commands on one shared connection. The
 * connection string, URL and credentials are fixed at construction and shared by every call.
 * Errors are mostly logged and returned as concatenated message strings; the barcode variant
 * returns an empty string on success and the others return null.
 */
using DataServiceWrapper.Interfaces;
using DataServiceWrapper.Util;
using log4net;
using Newtonsoft.Json;
using RestSharp;
using RestSharp.Authenticators;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;

namespace DataServiceWrapper.Handlers
{
    /// <summary>
    /// COM clients reach this class only through the interfaces it implements, since no class
    /// interface is generated, and the fixed Guid keeps its COM identity stable across builds.
    /// </summary>
    [ComSourceInterfaces(typeof(IGiacenzaHandler))]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("D72F9F55-5A0F-778B-8F77-E0F3B7B7B77F")]
    public class GiacenzaHandler : IGiacenzaHandler, IHandler
    {
        /// <summary>
        /// Holds one warehouse as seen from both sides: the description, the ID reported by the web
        /// service and the ID found in the local database; -1 means that ID was not resolved.
        /// </summary>
        private class Magazzino
        {
            public string descrizione;
            public int idRemoto = -1;
            public int idLocale = -1;
        }
        /// <summary>
        /// The logger is named after the class, so log4net configuration can target this handler's
        /// output separately.
        /// </summary>
        private static readonly ILog logger = LogManager.GetLogger(typeof(GiacenzaHandler).Name);

        /// <summary>
        /// The connection string is reused by every delete, lookup and save, each of which opens
        /// and disposes its own connection.
        /// </summary>
        string connectionDB;
        /// <summary>
        /// The base address of the OData service; each public method except
        /// GetGiacenzaArticoliByBarcode's callers relies on the null check at the start of the
        /// public method, not on the constructor.
        /// </summary>
        string URL;
        string userWS;
        string pwdWS;

        /// <summary>
        /// Stores the settings without validation; a null URL is only reported later, as a message
        /// string, by the public methods.
        /// </summary>
        public GiacenzaHandler(string connectionDB, string URL, string userWS, string pwdWS)
        {
            this.connectionDB = connectionDB;
            this.URL = URL;
            this.userWS = userWS;
            this.pwdWS = pwdWS;
        }

        /// <summary>
        /// Both arguments are already formatted SQL lists placed directly inside IN clauses, e.g.
        /// art "'A1','B2'" and IdMag "3,NULL". An ID rendered as NULL matches no row, because
        /// equality with NULL is never true in SQL. Errors are logged and swallowed, so the caller
        /// goes on to insert even if nothing was deleted.
        /// </summary>
        private void DeleteGiacenzaByBarcodeArticoloAndIdMagazzino(String art, String IdMag)
        {
            try
            {
                using (var connection = new SqlConnection(connectionDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        // With the example above the statement becomes: delete from
                        // dbo.tabGiacenze where Barcode in ('A1','B2') and Idmagazzino in
                        // (3,NULL).
                        string Command = "delete from dbo.tabGiacenze where Barcode in (" + art + ") and Idmagazzino in (" + IdMag +")";
                     
                        command.CommandType = CommandType.Text;
                        command.CommandText = Command;
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("DeleteGiacenzaByBarcodeArticolo -> ERRORE:\n" + ex.Message);
            }
        }

        /// <summary>
        /// Sends one request whose OData filter ORs the barcodes and ANDs that with ORed warehouse
        /// IDs. It then deletes the local rows for the same barcode and warehouse sets and
        /// bulk-inserts what came back. listaMagazziniById must hold at least one entry: a null
        /// list fails in the foreach, and an empty one makes magIds.Remove(-1) throw
        /// ArgumentOutOfRangeException. Both cases end in the general error message. On success the
        /// bulk insert's result is returned, which is the empty string.
        /// </summary>
        public String GetGiacenzaArticoliByBarcode(List<String> listaArticoliByBarcode, List<String> listaMagazziniById, bool saltaBarcodeInesistenti)
        {
            String retVal = "";

            try
            {
                // controllo i parametri
                if (URL == null)
                {
                    // Parameter problems come back as Italian messages rather than exceptions, so
                    // the COM caller must inspect the returned string.
                    return "Non è stato impostato l'URL del web service da richiamare";
                }
                if (listaArticoliByBarcode == null || listaArticoliByBarcode.Count == 0)
                {
                    return "Non è stata impostata la lista degli articoli di cui recuperare la giacenza";
                }

                // fluent access
                RestClient restClient = new RestClient(URL);
                restClient.Authenticator = new HttpBasicAuthenticator(userWS, pwdWS);

                // costruisco il filtro e recupero i risultati
                List<tabGiacenze> giacenze = new List<tabGiacenze>();
                // magIds and artIDs feed the local SQL delete, while filter feeds the remote OData
                // query; the two are built separately because they need different quoting.
                String magIds = "";
                String artIDs = "";
                String filter = "tabGiacenze?$filter=(";
                foreach (String id in listaArticoliByBarcode)
                {
                    // Barcodes go into the OData filter unescaped; for ["A","B"] the filter grows
                    // to "tabGiacenze?$filter=(Barcode eq 'A' or Barcode eq 'B' or ".
                    filter += ("Barcode eq '" + id + "' or ");
                    // Single quotes are doubled so the barcode stays inside its SQL string
                    // literal, and a null barcode becomes ''; e.g. O'K becomes 'O''K',.
                    artIDs += ("'" + (id ?? "").Replace("'", "''") + "'" + ",");
                }

                // Drops the trailing comma left by the loop; the earlier list check guarantees at
                // least one entry, so the length is at least 3 here.
                artIDs = artIDs.Remove(artIDs.Length - 1) ;

                foreach (String id in listaMagazziniById)
                {
                    int magId;
                    // Only IDs that parse as int go into the SQL list; anything else becomes NULL.
                    // The OData filter at 113 still uses the raw text.
                    magIds += ((int.TryParse(id, out magId) ? magId.ToString() : "NULL") + ",");
                }

                magIds = magIds.Remove(magIds.Length - 1);


                // Cuts the final "or " (three characters) and leaves its preceding space. With
                // barcodes A, B and warehouses 1, 2 the finished filter is
                // "tabGiacenze?$filter=(Barcode eq 'A' or Barcode eq 'B' ) and (IdMagazzino eq 1
                // or IdMagazzino eq 2 )".
                filter = filter.Substring(0, filter.Length - 3);
                filter += ") and (";
                foreach (String id in listaMagazziniById)
                {
                    filter += ("IdMagazzino eq " + id + " or ");
                }
                filter = filter.Substring(0, filter.Length - 3);
                filter += ")";

                // query sui DATI
                RestRequest restRequestData = new RestRequest(filter, Method.GET);
                // The whole result arrives in one GET; the content is deserialized without
                // checking the HTTP status, so an error body makes deserialization or the
                // following AddRange throw into the general catch.
                IRestResponse restResponse = restClient.Execute(restRequestData);
                TechEntities.OData ODataResult = JsonConvert.DeserializeObject<TechEntities.OData>(restResponse.Content);
                // The fetch completes before the delete below, so a failed request or unreadable
                // response leaves the local rows untouched.
                giacenze.AddRange(ODataResult.Value);

                //  Metto un delete delle giacenze prima di inserirne di nuove a seconda dell'articolo e del magazzino
                DeleteGiacenzaByBarcodeArticoloAndIdMagazzino(artIDs,magIds); 

                // These log lines report the remote row count and a timestamp just before the bulk
                // save, which gives a timing reference for the insert in the log.
                logger.Info("Numero record ritornati: " + ODataResult.Value.Count);
                logger.Info(DateTime.Now.ToLongTimeString());
                // salvo i risultati in DB
                retVal = SaveGiacenzaToDBInBulkMode(giacenze);
         
            }
            catch (Exception ex)
            {
                logger.Error("GetGiacenzaArticoli -> ERRORE GENERALE:\n" + ex.Message);
                retVal = "Errore generale nel salvataggio dei dati di giacenza per articolo. Dettaglio errore: " + ex.Message;
            }

            if (retVal == "")
            {
                return "";
            }
            else
            {
                return retVal;
            }
        }

        /// <summary>
        /// Removes every local row with this barcode across all warehouses, using a parameter so
        /// the barcode needs no escaping; null is sent as an empty string. Failures are only
        /// logged.
        /// </summary>
        private void DeleteGiacenzaByBarcodeArticolo(String art)
        {
            try
            {
                using (var connection = new SqlConnection(connectionDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        string Command = "delete from dbo.tabGiacenze where Barcode=@Barcode";
                        command.CommandType = CommandType.Text;
                        command.CommandText = Command;
                        command.Parameters.AddWithValue("@Barcode", art ?? "");
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("DeleteGiacenzaByBarcodeArticolo -> ERRORE:\n" + ex.Message);
            }
        }
        /// <summary>
        /// Builds an ORed equality filter on warehouse descriptions and queries the service's
        /// tabMagazzini set. For each result it pairs the remote ID with the local ID found by the
        /// same description. The trim at 186 expects at least one description. On any general
        /// failure the warehouses collected so far are returned and the error is only logged.
        /// </summary>
        private List<Magazzino> GetMagazzini(List<string> listaMagazziniByDescrizione)
        {
            List<Magazzino> retVal = new List<Magazzino>();
            try
            {
                // fluent access
                RestClient restClient = new RestClient(URL);
                restClient.Authenticator = new HttpBasicAuthenticator(userWS, pwdWS);

                String filter = "tabMagazzini?$filter=";

                foreach (String descrizione in listaMagazziniByDescrizione)
                {
                    filter += "Magazzino eq '" + descrizione + "' or ";
                }
                // Removes the trailing " or " (four characters, unlike the three trimmed in the
                // barcode filter); e.g. "tabMagazzini?$filter=Magazzino eq 'X' or " becomes
                // "tabMagazzini?$filter=Magazzino eq 'X'".
                filter = filter.Substring(0, filter.Length - 4);


                // query sui dati
                RestRequest restRequestData = new RestRequest(filter, Method.GET);
                IRestResponse restResponse = restClient.Execute(restRequestData);
                TechEntities.ODataMagazzini ODataResult = JsonConvert.DeserializeObject<TechEntities.ODataMagazzini>(restResponse.Content);
                List<tabMagazzini> dataList = ODataResult.Value;
                foreach(tabMagazzini mag in dataList)
                {
                    Magazzino magazzino = new Magazzino();
                    magazzino.descrizione = mag.Magazzino;
                    magazzino.idRemoto = mag.IdMagazzino;
                    // A description with no local match, or with more than one, makes the lookup
                    // throw; the exception is ignored so idLocale stays -1 and the warehouse is
                    // still added.
                    try
                    {
                        magazzino.idLocale = GetIDMagByDescr(mag.Magazzino);
                    }
                    catch (Exception)
                    {}

                    retVal.Add(magazzino);
                }
            }
            catch (Exception ex)
            {
                logger.Error("GetMagazzini -> ERRORE GENERALE:\n" + ex.Message);
            }
            return retVal;
        }

        /// <summary>
        /// Looks up the local warehouse ID by exact description through a new data context.
        /// SingleOrDefault returns null when nothing matches, so reading IdMagazzino then throws
        /// NullReferenceException. Two or more matches throw InvalidOperationException. Callers are
        /// expected to catch both.
        /// </summary>
        private int GetIDMagByDescr(string descrizione)
        {
            Due_dbDataContext context = new Due_dbDataContext(connectionDB);
            return context.tabMagazzinis.SingleOrDefault(m => m.Magazzino == descrizione).IdMagazzino;
        }

        /// <summary>
        /// Issues one GET per article ID and gathers all rows before touching the database. With
        /// cancellaByArticolo each article's local rows, in every warehouse, are deleted and the
        /// combined list is bulk-inserted. Otherwise rows are updated or inserted one article at a
        /// time. Returns null when no messages were collected and the concatenated messages
        /// otherwise.
        /// </summary>
        public String GetGiacenzaArticoli(List<int> listaArticoliByID, bool saltaBarcodeInesistenti, bool cancellaByArticolo)
        {
            String retVal = "";

            try
            {
                // controllo i parametri
                if (URL == null)
                {
                    return "Non è stato impostato l'URL del web service da richiamare";
                }
                if (listaArticoliByID == null || listaArticoliByID.Count == 0)
                {
                    return "Non è stata impostata la lista degli articoli di cui recuperare la giacenza";
                }

                // fluent access
                RestClient restClient = new RestClient(URL);
                restClient.Authenticator = new HttpBasicAuthenticator(userWS, pwdWS);

                // costruisco il filtro e recupero i risultati
                List<tabGiacenze> giacenze = new List<tabGiacenze>();

                foreach (int id in listaArticoliByID)
                {
                    // The integer ID goes straight into the filter, e.g. 42 gives
                    // "tabGiacenze?$filter=IdArticolo eq 42".
                    RestRequest restRequestData = new RestRequest("tabGiacenze?$filter=IdArticolo eq " + id, Method.GET);
                    IRestResponse restResponse = restClient.Execute(restRequestData);
                    TechEntities.OData ODataResult = JsonConvert.DeserializeObject<TechEntities.OData>(restResponse.Content);
                    giacenze.AddRange(ODataResult.Value);
                }

                // salvo i risultati in DB
                if (cancellaByArticolo)
                {
                    // Deletes run only after every request has succeeded, so a failed fetch leaves
                    // all local rows in place.
                    foreach (int id in listaArticoliByID)
                        DeleteGiacenzaByIDArticolo(id);
                    retVal += SaveGiacenzaToDBInBulkMode(giacenze);
                }
                else
                {
                    // salvo i risultati in DB
                    foreach (int artID in listaArticoliByID)
                    {
                        // Each call scans the full list but handles only the rows of artID, so
                        // every row is processed exactly once across the loop; per-call messages
                        // are appended.
                        retVal += SaveGiacenzaArticoliToDB(giacenze, saltaBarcodeInesistenti, artID);
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("GetGiacenzaArticoli -> ERRORE GENERALE:\n" + ex.Message);
                retVal = "Errore generale nel salvataggio dei dati di giacenza per articolo. Dettaglio errore: " + ex.Message;
            }

            if (retVal == "")
            {
                return null;
            }
            else
            {
                return retVal;
            }
        }

        /// <summary>
        /// Updates or inserts the rows of one article through a single open connection and a single
        /// reused command, whose parameters are cleared before each statement that sets them.
        /// Failures of one row are logged and skipped without reaching the return value. Only
        /// connection-level or loop-level exceptions produce the returned message.
        /// </summary>
        private String SaveGiacenzaArticoliToDB(List<tabGiacenze> listaGiacenze, bool saltaBarcodeInesistenti, int artID)
        {
            String retVal = "";
            SqlConnection connection = null;

            try
            {
                Due_dbDataContext context = new Due_dbDataContext(connectionDB);
                using (connection = new SqlConnection(connectionDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        // The list may hold rows of several articles, so rows of other articles
                        // are filtered out here instead of by the caller.
                        foreach (tabGiacenze giac in listaGiacenze)
                        {
                            // solo le righe dell'articolo indicato
                            if (giac.IdArticolo != artID)
                                continue;
                            // salto il record se richiesto
                            if (saltaBarcodeInesistenti)
                            {
                                // With saltaBarcodeInesistenti a row is kept only if tabBarcode
                                // has a non-cancelled entry (Annullato=0) for its barcode. The
                                // reader is closed by its using block before the same connection
                                // runs the next statement.
                                command.CommandType = CommandType.Text;
                                command.CommandText = "select Barcode from dbo.tabBarcode where Barcode=@Barcode and Annullato=0";
                                command.Parameters.Clear();
                                command.Parameters.AddWithValue("@Barcode", giac.Barcode ?? "");
                                using (SqlDataReader reader = command.ExecuteReader())
                                {
                                    if (!reader.Read())
                                        continue;
                                }
                            }

                            // controllo se l'articolo è già presente
                            Int32? giacenzaID = IsProdottoPresenteByArticoloID(command, giac.Barcode, artID, giac.IdMagazzino);

                            // An existing row is updated by its IdGiacenza. Quantities are written
                            // with the invariant culture, so a value of 12,5 under an Italian
                            // culture appears in SQL as 12.5.
                            if (giacenzaID.HasValue)
                            {
                                // a questo punto devo fare un update
                                string update = "update dbo.tabGiacenze set  Giacenza=" + Convert.ToString(giac.Giacenza, CultureInfo.InvariantCulture) + " ,Ordinato=" + Convert.ToString(giac.Ordinato, CultureInfo.InvariantCulture)
                                    + " ,Arrivato=" + Convert.ToString(giac.Arrivato, CultureInfo.InvariantCulture) + " ,Impegnato=" + Convert.ToString(giac.Impegnato, CultureInfo.InvariantCulture) + " ,Disponibile=" + Convert.ToString(giac.Disponibile, CultureInfo.InvariantCulture)
                                    + " ,ScortaMinima=" + Convert.ToString(giac.ScortaMinima, CultureInfo.InvariantCulture) + " where IdArticolo=" + artID + " and IdGiacenza=" + giacenzaID;
                                // The try around a single statement lets one failed row be logged
                                // while the loop continues with the next one.
                                try
                                {
                                    command.CommandText = update;
                                    command.CommandType = CommandType.Text;
                                    command.ExecuteNonQuery();
                                }
                                catch (Exception ex)
                                {
                                    logger.Error("Si è verificato un errore durante il salvataggio della giacenza per il barcode " + giac.Barcode);
                                    logger.Error(ex);
                                }
                            }
                            else
                            {
                                // .... altrimenti lo inserisco
                             
                                string insert = "INSERT INTO dbo.tabGiacenze(IdMagazzino,Barcode,IdArticolo,Giacenza,Ordinato,Arrivato,Impegnato "
                                    + ",Disponibile,ScortaMinima ,dataAgg ,UtenteUltimoAccesso) VALUES ( "
                                    + giac.IdMagazzino  + ",@Barcode," + artID + ","
                                    + Convert.ToString(giac.Giacenza, CultureInfo.InvariantCulture) + "," + Convert.ToString(giac.Ordinato, CultureInfo.InvariantCulture)  + "," + Convert.ToString(giac.Arrivato, CultureInfo.InvariantCulture)  + ","
                                    + Convert.ToString(giac.Impegnato, CultureInfo.InvariantCulture)  + "," + Convert.ToString(giac.Disponibile, CultureInfo.InvariantCulture) + "," + Convert.ToString(giac.ScortaMinima, CultureInfo.InvariantCulture) + ",GETDATE(),'DataServiceWrapper')";
                                // A new row takes its warehouse from the remote record and its
                                // article from artID, is stamped with the server time through
                                // GETDATE() and is marked with the literal user
                                // DataServiceWrapper.
                                try
                                {
                                    command.CommandText = insert;
                                    command.CommandType = CommandType.Text;
                                    command.Parameters.Clear();
                                    command.Parameters.AddWithValue("@Barcode", giac.Barcode ?? "");
                                    command.ExecuteNonQuery();
                                }
                                catch (Exception ex)
                                {
                                    logger.Error("Si è verificato un errore durante il salvataggio della giacenza per il barcode " + giac.Barcode);
                                    logger.Error(ex);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("SaveGiacenzaArticoliToDB -> ERRORE GENERALE:\n" + ex.Message);
                if ((connection != null) && (connection.State == ConnectionState.Open))
                {
                    connection.Close();
                }
                // The trailing newline keeps messages from successive calls on separate lines once
                // the caller concatenates them.
                retVal = ex.Message + "\n";
            }
            return retVal;
        }

        /// <summary>
        /// Finds the local stock row matching article, barcode and warehouse on the caller's
        /// command, replacing its text and parameters. It returns the first IdGiacenza read, or
        /// null when none exists. Query errors are also logged and returned as null, which the
        /// caller treats as absent and answers with an insert.
        /// </summary>
        private Int32? IsProdottoPresenteByArticoloID(SqlCommand command, String barcode, int artID, int? magID)
        {
            try
            {
                command.CommandType = CommandType.Text;
                command.CommandText = "select IdGiacenza from dbo.tabGiacenze where IdArticolo=" + artID  + " and BarCode=@Barcode and IdMagazzino=@IdMagazzino";
                command.Parameters.Clear();
                command.Parameters.AddWithValue("@Barcode", barcode ?? "");
                command.Parameters.AddWithValue("@IdMagazzino", magID);
                using (SqlDataReader reader = command.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        return reader.GetInt32(0);
                    }
                    else
                        return null;
                }
            }
            catch (Exception ex)
            {
                logger.Error("IsProdottoPresenteByArticoloID -> ERRORE GENERALE:\n" + ex.Message);
                return null;
            }
        }

        /// <summary>
        /// Deletes the article's rows in every warehouse; failures are logged and swallowed, so the
        /// caller's bulk insert runs anyway.
        /// </summary>
        private void DeleteGiacenzaByIDArticolo(int artID)
        {
            try
            {
                using (var connection = new SqlConnection(connectionDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        String Command = "delete from dbo.tabGiacenze where IdArticolo=" + artID;
                        command.CommandType = CommandType.Text;
                        command.CommandText = Command;
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("DeleteGiacenzaByIDArticolo -> ERRORE:\n" + ex.Message);
            }
        }



        /// <summary>
        /// Deletes one barcode's rows in a single warehouse, with the barcode passed as a parameter
        /// and null sent as an empty string; failures are only logged.
        /// </summary>
        private void DeleteGiacenzaByBarcodeArticolo(String barcode, int magID)
        {
            try
            {
                using (var connection = new SqlConnection(connectionDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        String Command = "delete from dbo.tabGiacenze where Barcode=@Barcode and IdMagazzino=" + magID;
                        command.CommandType = CommandType.Text;
                        command.CommandText = Command;
                        command.Parameters.AddWithValue("@Barcode", barcode ?? "");
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("DeleteGiacenzaByBarcodeArticolo -> ERRORE:\n" + ex.Message);
            }
        }


        /// <summary>
        /// A null or empty list fetches the whole tabGiacenze set in one request. Otherwise one GET
        /// is made per warehouse ID and the results are merged. With cancellaByMagazzino the
        /// affected warehouses are cleared and the rows bulk-inserted; otherwise rows are updated
        /// or inserted per warehouse. Any row whose IdMagazzino is null makes .Value throw, which
        /// ends in the general error message.
        /// </summary>
        public String GetGiacenza(List<int> listaMagazziniByID, bool saltaBarcodeInesistenti, bool cancellaByMagazzino)
        {
            String retVal = "";

            try
            {
                // controllo i parametri
                if (URL == null)
                {
                    return "Non è stato impostato l'URL del web service da richiamare";
                }

                // fluent access
                RestClient restClient = new RestClient(URL);
                restClient.Authenticator = new HttpBasicAuthenticator(userWS, pwdWS);

                // costruisco il filtro e recupero i risultati
                List<tabGiacenze> giacenze = new List<tabGiacenze>();


                // se non viene valorizzato l'ID del magazzino recupero le giacenze di tutti i magazzini
                if (listaMagazziniByID == null || listaMagazziniByID.Count == 0)
                {
                    RestRequest restRequestData = new RestRequest("tabGiacenze", Method.GET);
                    IRestResponse restResponse = restClient.Execute(restRequestData);
                    TechEntities.OData ODataResult = JsonConvert.DeserializeObject<TechEntities.OData>(restResponse.Content);
                    // The list is replaced by the deserialized one; if the response carried no
                    // Value, the Select that follows throws and the general catch reports it.
                    giacenze = ODataResult.Value;
                    if (cancellaByMagazzino)
                        foreach (int magID in giacenze.Select(g => g.IdMagazzino.Value).Distinct())
                            DeleteGiacenzaByIDMagazzino(magID);
                }
                // altrimenti filtro le giacenze per l'ID del magazzino specificato
                else
                {
                    foreach (int id in listaMagazziniByID)
                    {
                        RestRequest restRequestData = new RestRequest("tabGiacenze?$filter=IdMagazzino eq " + id, Method.GET);
                        IRestResponse restResponse = restClient.Execute(restRequestData);
                        TechEntities.OData ODataResult = JsonConvert.DeserializeObject<TechEntities.OData>(restResponse.Content);
                        giacenze.AddRange(ODataResult.Value);
                    }
                    // In the filtered case every requested warehouse is cleared, including one
                    // that returned no rows, and only after all requests have succeeded.
                    if (cancellaByMagazzino)
                        foreach (int id in listaMagazziniByID)
                            DeleteGiacenzaByIDMagazzino(id);
                }

                // salvo i risultati in DB
                if (cancellaByMagazzino)
                {
                    retVal += SaveGiacenzaToDBInBulkMode(giacenze);
                }
                else
                {
                    // Distinct warehouse IDs drive one save per warehouse; e.g. rows in warehouses
                    // 1, 1, 2 produce two calls, each filtering the full list to its own
                    // warehouse.
                    foreach (int magID in giacenze.Select(g => g.IdMagazzino.Value).Distinct())
                    {
                        retVal += SaveGiacenzaToDB(giacenze, saltaBarcodeInesistenti, magID);
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("GetGiacenza -> ERRORE GENERALE:\n" + ex.Message);
                retVal = "Errore generale nel salvataggio dei dati di giacenza. Dettaglio errore: " + ex.Message;
            }

            if (retVal == "")
            {
                return null;
            }
            else
            {
                return retVal;
            }
        }

        /// <summary>
        /// Fetches the stock of every warehouse except the listed ones, or of all warehouses when
        /// the list is null or empty. It then clears and bulk-inserts, or updates and inserts, per
        /// warehouse found in the response. Return values follow GetGiacenza: null when nothing was
        /// collected.
        /// </summary>
        public String GetGiacenzaExceptIDLIst(List<int> listaMagazziniByID, bool saltaBarcodeInesistenti, bool cancellaByMagazzino)
        {
            String retVal = "";

            try
            {
                // controllo i parametri
                if (URL == null)
                {
                    return "Non è stato impostato l'URL del web service da richiamare";
                }

                // fluent access
                RestClient restClient = new RestClient(URL);
                restClient.Authenticator = new HttpBasicAuthenticator(userWS, pwdWS);

                List<tabGiacenze> giacenze = new List<tabGiacenze>();
                // se non viene valorizzato l'ID del magazzino recupero le giacenze di tutti i magazzini
                if (listaMagazziniByID == null || listaMagazziniByID.Count == 0)
                {
                    RestRequest restRequestData = new RestRequest("tabGiacenze", Method.GET);
                    IRestResponse restResponse = restClient.Execute(restRequestData);
                    TechEntities.OData ODataResult = JsonConvert.DeserializeObject<TechEntities.OData>(restResponse.Content);
                    giacenze = ODataResult.Value;
                }
                // altrimenti filtro le giacenze per l'ID del magazzino specificato
                else
                {
                    String filter = "tabGiacenze?$filter=IdMagazzino ne ";
                    foreach (int id in listaMagazziniByID)
                    {
                        // Each ID is followed by the connector for the next term, e.g. [1,2]
                        // builds "tabGiacenze?$filter=IdMagazzino ne 1 and IdMagazzino ne 2 and
                        // IdMagazzino ne ".
                        filter += (id + " and IdMagazzino ne ");
                    }
                    // Strips the final " and IdMagazzino ne ", exactly 20 characters, which leaves
                    // "tabGiacenze?$filter=IdMagazzino ne 1 and IdMagazzino ne 2".
                    filter = filter.Substring(0, filter.Length - 20);

                    RestRequest restRequestData = new RestRequest(filter, Method.GET);
                    IRestResponse restResponse = restClient.Execute(restRequestData);
                    TechEntities.OData ODataResult = JsonConvert.DeserializeObject<TechEntities.OData>(restResponse.Content);
                    giacenze.AddRange(ODataResult.Value);
                }
                // Only warehouses that appear in the response are cleared, so an excluded
                // warehouse is never deleted here.
                if (cancellaByMagazzino)
                {
                    foreach (int magID in giacenze.Select(g => g.IdMagazzino.Value).Distinct())
                        DeleteGiacenzaByIDMagazzino(magID);
                    retVal += SaveGiacenzaToDBInBulkMode(giacenze);
                }
                else
                {
                    foreach (int magID in giacenze.Select(g => g.IdMagazzino.Value).Distinct())
                    {
                        retVal += SaveGiacenzaToDB(giacenze, saltaBarcodeInesistenti, magID);
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("GetGiacenzaExceptIDLIst -> ERRORE GENERALE:\n" + ex.Message);
                retVal = "Errore generale nel salvataggio dei dati di giacenza. Dettaglio errore: " + ex.Message;
            }

            if (retVal == "")
            {
                return null;
            }
            else
            {
                return retVal;
            }
        }

        /// <summary>
        /// Queues every record for insertion in a new LINQ to SQL context and writes them with one
        /// SubmitChanges. By default that runs in a single transaction, so either all rows are
        /// written or none are. The callers' deletes have already been committed on their own
        /// connections by this point. Returns "" on success or the error text followed by a
        /// newline.
        /// </summary>
        private String SaveGiacenzaToDBInBulkMode(List<tabGiacenze> listaGiacenze)
        {
            Due_dbDataContext context = new Due_dbDataContext(connectionDB);
            try
            {
                context.tabGiacenzes.InsertAllOnSubmit(listaGiacenze);
                context.SubmitChanges();
            }
            catch (Exception ex)
            {
                logger.Error("SaveGiacenzaToDBInBulkMode -> ERRORE:\n" + ex.Message);
                return ex.Message + "\n";
            }

            return "";
        }

        /// <summary>
        /// Clears all local stock rows of one warehouse; the integer ID is concatenated into the
        /// statement and failures are only logged.
        /// </summary>
        private void DeleteGiacenzaByIDMagazzino(int magID)
        {
            try
            {
                using (var connection = new SqlConnection(connectionDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        String Command = "delete from dbo.tabGiacenze where IdMagazzino=" + magID;
                        command.CommandType = CommandType.Text;
                        command.CommandText = Command;
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("DeleteGiacenzaByIDMagazzino -> ERRORE:\n" + ex.Message);
            }
        }

        /// <summary>
        /// Resolves each description to a local warehouse ID, fetches that warehouse's stock from
        /// the service and stores it before moving to the next warehouse. This differs from the ID
        /// overload, which fetches everything first. A description with no local match is logged
        /// and skipped. Messages from all warehouses are concatenated, and null is returned when
        /// there are none.
        /// </summary>
        public String GetGiacenza(List<String> listaMagazziniByDescrizione, bool saltaBarcodeInesistenti, bool cancellaByMagazzino)
        {
            String retVal = "";
         
            try
            {
                // controllo i parametri
                if (listaMagazziniByDescrizione == null || listaMagazziniByDescrizione.Count == 0)
                {
                    // Here an empty list is an error, whereas the ID-based overload treats it as a
                    // request for all warehouses.
                    return "Non è stata valorizzata la lista dei magazzini di cui recuperare le giacenze";
                }
                if (URL == null)
                {
                    return "Non è stato impostato l'URL del web service da richiamare";
                }

                // fluent access
                RestClient restClient = new RestClient(URL);
                restClient.Authenticator = new HttpBasicAuthenticator(userWS, pwdWS);

                // recupero l'ID del magazzino dalla sua descrizione
                Due_dbDataContext context = new Due_dbDataContext(connectionDB);
                foreach (string magDescr in listaMagazziniByDescrizione)
                {
                    int? magID = null;
                    try
                    {
                        // First throws when no warehouse has this description; the exception is
                        // logged at debug level and leaves magID null. The local ID is then used
                        // directly as the remote filter value.
                        magID = context.tabMagazzinis.Where(mag => mag.Magazzino == magDescr).First<tabMagazzini>().IdMagazzino;
                    }
                    catch (Exception ex)
                    {
                        logger.Debug(ex.Message);
                    }
                    if (!magID.HasValue)
                    {
                        logger.Warn("GetGiacenza -> non è stato reperito l'ID del magazzino " + magDescr);
                        continue;
                    }
                    // costruisco il filtro e recupero i risultati
                    RestRequest restRequestData = new RestRequest("tabGiacenze?$filter=IdMagazzino eq " + magID, Method.GET);
                    IRestResponse restResponse = restClient.Execute(restRequestData);
                    TechEntities.OData ODataResult = JsonConvert.DeserializeObject<TechEntities.OData>(restResponse.Content);
                    // Value can be null when the response has no usable body; the delete path
                    // checks for this, while the other path reaches SaveGiacenzaToDB, whose
                    // foreach fails and returns the error text.
                    List<tabGiacenze> giacenze = ODataResult.Value;

                    // salvo i risultati in DB
                    if (cancellaByMagazzino)
                    {
                        // senza risposta valida del web service non cancello le giacenze del magazzino
                        if (giacenze == null)
                        {
                            // Skipping the delete keeps the warehouse's existing rows when the
                            // service returned nothing usable, and the message tells the caller
                            // which warehouse was left as it was.
                            retVal += "Giacenze del magazzino " + magDescr + " non ricevute dal web service\n";
                            continue;
                        }
                        DeleteGiacenzaByIDMagazzino(magID.Value);
                        retVal += SaveGiacenzaToDBInBulkMode(giacenze);
                    }
                    else
                    {
                        retVal += SaveGiacenzaToDB(giacenze, saltaBarcodeInesistenti, magID.Value);
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("GetGiacenza -> ERRORE GENERALE:\n" + ex.Message);
                retVal = "Errore generale nel salvataggio dei dati di giacenza. Dettaglio errore: " + ex.Message;
            }

            if (retVal == "")
            {
                return null;
            }
            else
            {
                return retVal;
            }
        }

        /// <summary>
        /// Updates or inserts the rows of one warehouse through a single open connection and one
        /// reused command. Rows of other warehouses are skipped, so the caller can pass the whole
        /// list once per warehouse. Failures on a single row are logged and dropped, and only
        /// exceptions around the connection or loop reach the returned message.
        /// </summary>
        private String SaveGiacenzaToDB(List<tabGiacenze> listaGiacenze, bool saltaBarcodeInesistenti, int magID)
        {
            String retVal = "";
            SqlConnection connection = null;

            try
            {
                Due_dbDataContext context = new Due_dbDataContext(connectionDB);
                using (connection = new SqlConnection(connectionDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        foreach (tabGiacenze giac in listaGiacenze)
                        {
                            // solo le righe del magazzino indicato
                            if (giac.IdMagazzino != magID)
                                continue;
                            // salto il record se richiesto
                            if (saltaBarcodeInesistenti)
                            {
                                // With saltaBarcodeInesistenti a row is skipped unless tabBarcode
                                // has a non-cancelled entry for its barcode; the reader closes
                                // before the connection runs the next command.
                                command.CommandType = CommandType.Text;
                                command.CommandText = "select Barcode from dbo.tabBarcode where Barcode=@Barcode and Annullato=0";
                                command.Parameters.Clear();
                                command.Parameters.AddWithValue("@Barcode", giac.Barcode ?? "");
                                using (SqlDataReader reader = command.ExecuteReader())
                                {
                                    if (!reader.Read())
                                        continue;
                                }
                            }

                            // controllo se il prodotto è già presente
                            Int32? giacenzaID = IsProdottoPresente(command, giac.Barcode, magID);

                            // An existing row is updated in place by its IdGiacenza, with
                            // quantities written using the invariant culture so decimals use a dot
                            // in the SQL text.
                            if (giacenzaID.HasValue)
                            {
                                // a questo punto devo fare un update
                                string update = "update dbo.tabGiacenze set  Giacenza=" + Convert.ToString(giac.Giacenza, CultureInfo.InvariantCulture) + " ,Ordinato=" + Convert.ToString(giac.Ordinato, CultureInfo.InvariantCulture)
                                    + " ,Arrivato=" + Convert.ToString(giac.Arrivato, CultureInfo.InvariantCulture) + " ,Impegnato=" + Convert.ToString(giac.Impegnato, CultureInfo.InvariantCulture) + " ,Disponibile=" + Convert.ToString(giac.Disponibile, CultureInfo.InvariantCulture)
                                    + " ,ScortaMinima=" + Convert.ToString(giac.ScortaMinima, CultureInfo.InvariantCulture) + " where IdMagazzino=" + magID + " and IdGiacenza=" + giacenzaID;
                                // A failed statement only loses this row: it is logged and the
                                // loop moves on.
                                try
                                {
                                    command.CommandText = update;
                                    command.CommandType = CommandType.Text;
                                    command.ExecuteNonQuery();
                                }
                                catch (Exception ex)
                                {
                                    logger.Error("Si è verificato un errore durante il salvataggio della giacenza per il barcode " + giac.Barcode);
                                    logger.Error(ex);
                                }
                            }
                            else
                            {
                                // .... altrimenti lo inserisco
                                string insert = "INSERT INTO dbo.tabGiacenze(IdMagazzino,Barcode,IdArticolo,Giacenza,Ordinato,Arrivato,Impegnato "
                                    + ",Disponibile,ScortaMinima ,dataAgg ,UtenteUltimoAccesso) VALUES ( "
                                    + magID + ",@Barcode," + giac.IdArticolo + ","
                                    + Convert.ToString(giac.Giacenza, CultureInfo.InvariantCulture) + "," + Convert.ToString(giac.Ordinato, CultureInfo.InvariantCulture) + "," + Convert.ToString(giac.Arrivato, CultureInfo.InvariantCulture) + ","
                                    + Convert.ToString(giac.Impegnato, CultureInfo.InvariantCulture) + "," + Convert.ToString(giac.Disponibile, CultureInfo.InvariantCulture) + "," + Convert.ToString(giac.ScortaMinima, CultureInfo.InvariantCulture) + ",GETDATE(),'DataServiceWrapper')";
                                try
                                {
                                    command.CommandText = insert;
                                    command.CommandType = CommandType.Text;
                                    command.Parameters.Clear();
                                    command.Parameters.AddWithValue("@Barcode", giac.Barcode ?? "");
                                    command.ExecuteNonQuery();
                                }
                                catch (Exception ex)
                                {
                                    logger.Error("Si è verificato un errore durante il salvataggio della giacenza per il barcode " + giac.Barcode);
                                    logger.Error(ex);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error("SaveGiacenzaToDB -> ERRORE GENERALE:\n" + ex.Message);
                if ((connection != null) && (connection.State == ConnectionState.Open))
                {
                    connection.Close();
                }
                retVal = ex.Message + "\n";
            }
            return retVal;
        }

        /// <summary>
        /// Finds an existing stock row by warehouse and barcode on the caller's command and returns
        /// the first IdGiacenza read, or null when none exists. Errors are also returned as null,
        /// so the caller then attempts an insert.
        /// </summary>
        private Int32? IsProdottoPresente(SqlCommand command, String barcode, int idMAG)
        {
            try
            {
                command.CommandType = CommandType.Text;
                command.CommandText = "select IdGiacenza from dbo.tabGiacenze where IdMagazzino=" + idMAG + " and BarCode=@Barcode";
                command.Parameters.Clear();
                command.Parameters.AddWithValue("@Barcode", barcode ?? "");
                using (SqlDataReader reader = command.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        return reader.GetInt32(0);
                    }
                    else
                        return null;
                }
            }
            catch (Exception ex)
            {
                logger.Error("IsProdottoPresente -> ERRORE GENERALE:\n" + ex.Message);
                return null;
            }
        }

    }
}
