/*
 * Queues messages for the printer server by inserting a row through the INSERISCI_MESSAGGIO stored
 * procedure. In wait mode it then polls oman.IsMessageSpooledByServer until the server reports the
 * message as picked up or a deadline passes. Both public send paths lead into SendMessageToServer,
 * which validates the arguments, fills in the sender IP and returns the generated message ID; the
 * wait path then loops with pauses of WaitModeThreadSleep. The connection provider, the poll
 * interval and the default sender IP are resolved on first use and kept on the instance. Every
 * database call opens its own new connection and closes it in a finally block.
 */
using System;
using System.Data;
using System.Threading;

using Due.Data;
using Due.Net;
using Due.Sys;
using Due.Utils;

using log4net;

namespace Due.EasyPos.PrinterServer
{
    public sealed class Due_PrinterServerMessagesSpooler : Due_BaseManager, Due_IPrinterServerMessagesSpooler
    {
        #region fields
        private static ILog _log = LogManager.GetLogger(typeof(Due_PrinterServerMessagesSpooler));

        private Due_IDbConnectionProvider _connectionProvider;
        /// <summary>
        /// Stays null until the setting is first read; it is nullable so that a stored value can be
        /// told apart from one not yet loaded.
        /// </summary>
        private TimeSpan? _lazyWaitModeThreadSleep = null;
        #endregion

        #region properties
        /// <summary>
        /// Pause between polls in wait mode. It is read once from the WaitModeThreadSleep setting,
        /// with 400 milliseconds passed as the fallback, and then reused for the life of the
        /// instance.
        /// </summary>
        public TimeSpan WaitModeThreadSleep
        {
            get
            {
                if (!_lazyWaitModeThreadSleep.HasValue) _lazyWaitModeThreadSleep = TimeSpan.FromMilliseconds(GetAbsoluteSetting<int>("WaitModeThreadSleep", 400));
                return _lazyWaitModeThreadSleep.Value;
            }
        }

        private String _lazyDefaultSenderIP;
        /// <summary>
        /// Kept only once it has content, so if no local address is found the lookup runs again on
        /// the next access. It is used when a message's ipMittente is empty.
        /// </summary>
        public String DefaultSenderIP
        {
            get
            {
                if (!_lazyDefaultSenderIP.HasContent()) _lazyDefaultSenderIP = Due_NetUtils.GetFirstLocalIpAddress().ToString(string.Empty);
                return _lazyDefaultSenderIP;
            }
        }

        /// <summary>
        /// Resolved from the managers pool on first access; SendMessageToServer and
        /// IsMessageSpooledByServer each ask it for a new connection on every call.
        /// </summary>
        public Due_IDbConnectionProvider ConnectionProvider
        {
            get
            {
                if (_connectionProvider == null) _connectionProvider = Due_ManagersPool.GetManager<Due_ConnectionManager>();
                return _connectionProvider;
            }
        }
        #endregion

        #region constructors
        public Due_PrinterServerMessagesSpooler()
        {
        }
        #endregion

        /// <summary>
        /// Delegates to the full overload with turnoDaStampare set to null.
        /// </summary>
        public long SendMessageToServerWaitMessageProcessing(int idTavolo, int idSala, string tipoMessaggio, string testoMessaggio, string messaggio1, string messaggio2, string utenteMittente, string utenteDestinatario, string ipMittente, string ipDestinatario, string idStampanti, bool stampaCompleta, int idUtente, TimeSpan minWaitSyncMode, TimeSpan maxWaitSyncMode, bool throwOnTimeout)
        {
            return SendMessageToServerWaitMessageProcessing(idTavolo, idSala, tipoMessaggio, testoMessaggio, messaggio1, messaggio2, null, utenteMittente, utenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente, minWaitSyncMode, maxWaitSyncMode, throwOnTimeout);
        }

        /// <summary>
        /// Inserts the message, then blocks the calling thread until the server has spooled it or
        /// maxWaitSyncMode has passed, and in every case until at least minWaitSyncMode has passed.
        /// Example with a 400 ms sleep, a 2 s maximum and a 1 s minimum: the first poll comes after
        /// about 400 ms; if the server answers by the third poll, at about 1.2 s, the minimum is
        /// already met and the ID is returned at once.
        /// </summary>
        public long SendMessageToServerWaitMessageProcessing(int idTavolo, int idSala, string tipoMessaggio, string testoMessaggio, string messaggio1, string messaggio2, int? turnoDaStampare, string utenteMittente, string utenteDestinatario, string ipMittente, string ipDestinatario, string idStampanti, bool stampaCompleta, int idUtente, TimeSpan minWaitSyncMode, TimeSpan maxWaitSyncMode, bool throwOnTimeout)
        {
            bool dbg = _log.IsDebugEnabled;

            string desc = "SendMessageToServerWaitMessageProcessing: " + DescribeMessage("is sending", idTavolo, idSala, tipoMessaggio, testoMessaggio, messaggio1, messaggio2, utenteMittente, utenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente, true);
            if (dbg) _log.Debug(desc);

            long idMessaggio = SendMessageToServer(idTavolo, idSala, tipoMessaggio, testoMessaggio, messaggio1, messaggio2, turnoDaStampare, utenteMittente, utenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente);

            // The clock starts after the insert returns, so time spent on the insert counts
            // against neither limit.
            DateTime startWaitingDt = DateTime.Now;
            // One pause before the first poll gives the server time to pick the message up before
            // it is queried.
            Thread.Sleep(WaitModeThreadSleep);

            bool hasTimedout = false;
            // Wait until the message is processed or the WaitModeTimeOut
            while (!IsMessageSpooledByServer(idMessaggio))
            {
                if (dbg) _log.Debug("SendMessageToServerWaitMessageProcessing: Waiting for idMessaggio=" + idMessaggio + "...");
                TimeSpan elapsed = DateTime.Now - startWaitingDt;
                // The deadline is checked only after a failed poll and before the next sleep, so
                // the real wait can run past maxWaitSyncMode by up to one sleep plus one poll.
                if (elapsed > maxWaitSyncMode)
                {
                    hasTimedout = true;
                    string timeoutMessage = "SendMessageToServerWaitMessageProcessing: " + DescribeMessage("has failed sending", idTavolo, idSala, tipoMessaggio, testoMessaggio, messaggio1, messaggio2, utenteMittente, utenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente, true) + " \r\nMessage ID = " + idMessaggio + "\r\nmaxWaitSyncMode = " + maxWaitSyncMode + "\r\nelapsedTime = " + elapsed;
                    // When throwOnTimeout is false, the loop is left and the method goes on to the
                    // minimum wait and returns the ID just as on success, so the return value
                    // alone does not show the timeout.
                    if (throwOnTimeout)
                    {
                        if (_log.IsErrorEnabled) _log.Error(timeoutMessage);
                        throw new TimeoutException(timeoutMessage);
                    }
                    else
                    {
                        if (_log.IsWarnEnabled) _log.Warn(timeoutMessage);
                        break;
                    }
                }
                Thread.Sleep(WaitModeThreadSleep);
            }

            // The info line reports how long the server took to answer and is skipped after a
            // timeout.
            if (!hasTimedout && _log.IsInfoEnabled) _log.Info("SendMessageToServerWaitMessageProcessing: Response given for idMessaggio=" + idMessaggio + " by printer server in " + (DateTime.Now - startWaitingDt));

            // Wait min sync processing time
            while ((DateTime.Now - startWaitingDt) < minWaitSyncMode)
            {
                if (dbg) _log.Debug("SendMessageToServerWaitMessageProcessing: Wait min time for idMessaggio=" + idMessaggio + "...");
                Thread.Sleep(WaitModeThreadSleep);
            }

            if (dbg) _log.Debug("SendMessageToServerWaitMessageProcessing: Exiting for idMessaggio=" + idMessaggio);
            return idMessaggio;
        }

        /// <summary>
        /// Delegates to the full overload with turnoDaStampare set to null.
        /// </summary>
        public long SendMessageToServerNoWaitMessageProcessing(int idTavolo, int idSala, string tipoMessaggio, string testoMessaggio, string messaggio1, string messaggio2, string utenteMittente, string utenteDestinatario, string ipMittente, string ipDestinatario, string idStampanti, bool stampaCompleta, int idUtente)
        {
            return SendMessageToServerNoWaitMessageProcessing(idTavolo, idSala, tipoMessaggio, testoMessaggio, messaggio1, messaggio2, null, utenteMittente, utenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente);
        }

        /// <summary>
        /// Returns as soon as the insert has produced a message ID; whether the server has spooled
        /// it can be checked later with IsMessageSpooledByServer.
        /// </summary>
        public long SendMessageToServerNoWaitMessageProcessing(int idTavolo, int idSala, string tipoMessaggio, string testoMessaggio, string messaggio1, string messaggio2, int? turnoDaStampare, string utenteMittente, string utenteDestinatario, string ipMittente, string ipDestinatario, string idStampanti, bool stampaCompleta, int idUtente)
        {
            bool dbg = _log.IsDebugEnabled;

            string desc = "SendMessageToServerNoWaitMessageProcessing: " + DescribeMessage("is sending", idTavolo, idSala, tipoMessaggio, testoMessaggio, messaggio1, messaggio2, utenteMittente, utenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente, false);
            if (dbg) _log.Debug(desc);

            return SendMessageToServer(idTavolo, idSala, tipoMessaggio, testoMessaggio, messaggio1, messaggio2, turnoDaStampare, utenteMittente, utenteDestinatario, ipMittente, ipDestinatario, idStampanti, stampaCompleta, idUtente);
        }

        /// <summary>
        /// Used by both send modes. It throws before touching the database if tipoMessaggio is null
        /// or has no content, or if any other string argument is null; empty strings are accepted
        /// for every argument but tipoMessaggio.
        /// </summary>
        private long SendMessageToServer(int idTavolo, int idSala, string tipoMessaggio, string testoMessaggio, string messaggio1, string messaggio2, int? turnoDaStampare, string utenteMittente, string utenteDestinatario, string ipMittente, string ipDestinatario, string idStampanti, bool stampaCompleta, int idUtente)
        {
            #region params validation

            if (tipoMessaggio == null) throw new ArgumentNullException("tipoMessaggio", "Cannot send a message with a null tipoMessaggio");
            if (!tipoMessaggio.HasContent()) throw new ArgumentException("Cannot send a message without a valid tipoMessaggio", "tipoMessaggio");
            if (testoMessaggio == null) throw new ArgumentNullException("testoMessaggio", "Cannot send a message without a valid testoMessaggio");
            if (messaggio1 == null) throw new ArgumentNullException("messaggio1", "Cannot send a message without a valid messaggio1");
            if (messaggio2 == null) throw new ArgumentNullException("messaggio2", "Cannot send a message without a valid messaggio2");
            if (utenteMittente == null) throw new ArgumentNullException("utenteMittente", "Cannot send a message without a valid utenteMittente");
            if (utenteDestinatario == null) throw new ArgumentNullException("utenteDestinatario", "Cannot send a message without a valid utenteDestinatario");
            if (ipMittente == null) throw new ArgumentNullException("ipMittente", "Cannot send a message without a valid ipMittente");
            if (ipDestinatario == null) throw new ArgumentNullException("ipDestinatario", "Cannot send a message without a valid ipDestinatario");
            if (idStampanti == null) throw new ArgumentNullException("idStampanti", "Cannot send a message without a valid idStampanti");
            #endregion

            // Each message gets a fresh connection from the provider, opened only around
            // ExecuteNonQuery.
            IDbConnection conn = ConnectionProvider.GetNewConnection();
            if (conn == null) throw new ArgumentNullException("conn", "Cannot send a message to the server using a null connection");

            // This only gives the output parameter its starting value; the real ID is read back
            // after execution.
            long idMessaggio = 0;
            IDbCommand cmd = conn.CreateCommand();
            cmd.CommandType = System.Data.CommandType.StoredProcedure;
            cmd.CommandText = "INSERISCI_MESSAGGIO";

            Due_DbUtils.AddParameter(cmd, "@ID_TAVOLO", idTavolo, System.Data.DbType.Int32, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@ID_SALA", idSala, System.Data.DbType.Int32, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@TIPO_MESSAGGIO", tipoMessaggio, System.Data.DbType.String, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@TESTO_MESSAGGIO", testoMessaggio, System.Data.DbType.String, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@MESSAGGIO1", messaggio1, System.Data.DbType.String, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@MESSAGGIO2", messaggio2, System.Data.DbType.String, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@TURNO_DA_STAMPARE", turnoDaStampare, System.Data.DbType.Int32, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@UTENTE_MITTENTE", utenteMittente, System.Data.DbType.String, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@UTENTE_DESTINATARIO", utenteDestinatario, System.Data.DbType.String, System.Data.ParameterDirection.Input);
            // An empty ipMittente is replaced by DefaultSenderIP here, which is why the check
            // above rejects only null.
            Due_DbUtils.AddParameter(cmd, "@IP_MITTENTE", Due_StringUtils.GetFirstNotEmptyAndNotNullString(ipMittente, DefaultSenderIP), System.Data.DbType.String, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@IP_DESTINATARIO", ipDestinatario, System.Data.DbType.String, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@ID_STAMPANTI", idStampanti, System.Data.DbType.String, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@STAMPA_COMPLETA", stampaCompleta, System.Data.DbType.Boolean, System.Data.ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@IDUTENTE", idUtente, System.Data.DbType.Int32, System.Data.ParameterDirection.Input);
            // Output parameter through which the procedure hands back the new message's ID.
            Due_DbUtils.AddParameter(cmd, "@INDEX_MESSAGGIO_CREATO", idMessaggio, System.Data.DbType.Int64, System.Data.ParameterDirection.Output);

            try
            {
                if (_log.IsDebugEnabled) _log.Debug("SendMessageToServer: Start");
                conn.Open();
                cmd.ExecuteNonQuery();
            }
            finally
            {
                conn.Close();
            }

            // Read after the connection is closed. The cast to SqlParameter needs the SqlClient
            // provider, and unboxing to long needs the procedure to have set an Int64 value; a
            // DBNull there throws InvalidCastException.
            idMessaggio = (long)((System.Data.SqlClient.SqlParameter)cmd.Parameters["@INDEX_MESSAGGIO_CREATO"]).Value;
            if (_log.IsDebugEnabled) _log.Debug("SendMessageToServer: idMessaggio=" + idMessaggio);
            return idMessaggio;
        }

        /// <summary>
        /// Builds the multi-line log text for a message, headed by the sender, the operation, WAIT
        /// or NOWAIT and the message type, then one line per field that carries information.
        /// Strings appear only when they have content, IDs only when 0 or greater (so -1 is left
        /// out), and stampaCompleta only when true.
        /// </summary>
        private static string DescribeMessage(string operation, int idTavolo, int idSala, string tipoMessaggio, string testoMessaggio, string messaggio1, string messaggio2, string utenteMittente, string utenteDestinatario, string ipMittente, string ipDestinatario, string idStampanti, bool stampaCompleta, int idUtente, bool syncMode)
        {
            string desc = "The device " + utenteMittente + " " + operation + " the " + (syncMode ? "WAIT" : "NOWAIT") + " command '" + tipoMessaggio + ":";

            #region message params jocking

            if (testoMessaggio.HasContent()) desc += Environment.NewLine + "testoMessaggio = " + testoMessaggio;
            if (messaggio1.HasContent()) desc += Environment.NewLine + "messaggio1 = " + messaggio1;
            if (messaggio2.HasContent()) desc += Environment.NewLine + "messaggio2 = " + messaggio2;
            if (idSala >= 0) desc += Environment.NewLine + "idSala = " + idSala;
            if (idTavolo >= 0) desc += Environment.NewLine + "idTavolo = " + idTavolo;
            if (utenteDestinatario.HasContent()) desc += Environment.NewLine + "utenteDestinatario = " + utenteDestinatario;
            if (ipMittente.HasContent()) desc += Environment.NewLine + "ipMittente = " + ipMittente;
            if (ipDestinatario.HasContent()) desc += Environment.NewLine + "ipDestinatario = " + ipDestinatario;
            if (idStampanti.HasContent()) desc += Environment.NewLine + "idStampanti = " + idStampanti;
            if (stampaCompleta) desc += Environment.NewLine + "stampaCompleta = " + stampaCompleta;
            if (idUtente >= 0) desc += Environment.NewLine + "idUtente = " + idUtente;
            #endregion

            return desc;
        }

        /// <summary>
        /// Runs oman.IsMessageSpooledByServer for the ID on a new connection and returns true only
        /// when the scalar it returns is exactly 1; 0 or any other count gives false. The scalar
        /// must be an Int32 for the cast to succeed.
        /// </summary>
        public bool IsMessageSpooledByServer(long idMessaggio)
        {
            IDbConnection conn = ConnectionProvider.GetNewConnection();
            if (conn == null) throw new ArgumentNullException("conn", "Cannot check a message spooling state on the server using a null connection");

            IDbCommand cmd = conn.CreateCommand();
            cmd.CommandType = System.Data.CommandType.StoredProcedure;
            cmd.CommandText = "oman.IsMessageSpooledByServer";

            Due_DbUtils.AddParameter(cmd, "@messageId", idMessaggio, System.Data.DbType.Int64, System.Data.ParameterDirection.Input);

            int pendingClientMessagesCount = 0;
            try
            {
                conn.Open();
                pendingClientMessagesCount = (int)cmd.ExecuteScalar();
            }
            finally
            {
                conn.Close();
            }

            return pendingClientMessagesCount == 1;
        }
    }
}
