/*
 * Records a change to an order line by calling the LogModificheComande stored procedure. It passes
 * the user, the room and table by name and by ID, the operation, and the line's description,
 * quantity and price both before and after the change. The connection provider is fetched once
 * from the managers pool and kept, and each Log call opens its own new connection and closes it
 * when done. Failures are logged through log4net and passed on to the caller.
 */
using System;
using System.Data;
using System.Data.SqlClient;

using Due.Data;
using Due.Sys;
using Due.Security;

using log4net;

namespace Due.EasyPos
{
    public sealed class Due_ComandaLogManager : Due_BaseManager
    {
        #region Fields
        private static ILog _log = LogManager.GetLogger(typeof(Due_ComandaLogManager));
        #endregion

        #region Properties
        private Due_IDbConnectionProvider _lazyConnProvider;
        /// <summary>
        /// Resolved on first access and kept in _lazyConnProvider; the check is not synchronized,
        /// so concurrent first calls may each call GetManager.
        /// </summary>
        public Due_IDbConnectionProvider ConnectionProvider
        {
            get
            {
                if (_lazyConnProvider == null) _lazyConnProvider = Due_ManagersPool.GetManager<Due_ConnectionManager>();
                return _lazyConnProvider;
            }
        }
        #endregion

        public void Log(
            Due_IUser user,
            string sala,
            string tavolo,
            string operazione,
            string descrizionePreModifica,
            double qtaPreModifica,
            double prezzoPreModifica,
            string descrizione,
            double qta,
            double prezzo,
            int idSala,
            int idTavolo)
        {
            // Only the user is checked; the string and numeric arguments go to the procedure as
            // given.
            if (user == null) throw new ArgumentNullException("user", "Cannot log without a valid user");

            IDbConnection conn = ConnectionProvider.GetNewConnection();
            IDbCommand cmd = conn.CreateCommand();
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "LogModificheComande";

            Due_DbUtils.AddParameter(cmd, "@IDUTENTE", user.ID, DbType.Int32, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@SALA", sala, DbType.String, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@TAVOLO", tavolo, DbType.String, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@OPERAZIONE", operazione, DbType.String, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@DESCRIZIONEPREMODIFICA", descrizionePreModifica, DbType.String, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@QTAPREMODIFICA", qtaPreModifica, DbType.Double, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@PREZZOPREMODIFICA", prezzoPreModifica, DbType.Double, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@DESCRIZIONE", descrizione, DbType.String, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@QTA", qta, DbType.Double, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@PREZZO", prezzo, DbType.Double, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@idSala", idSala, DbType.Int32, ParameterDirection.Input);
            Due_DbUtils.AddParameter(cmd, "@idTavolo", idTavolo, DbType.Int32, ParameterDirection.Input);

            // The cast to SqlCommand and the building of the command description run only when
            // debug logging is on.
            if (_log.IsDebugEnabled) _log.Debug("Log -> " + Due_DbUtils.DescribeCommand((SqlCommand)cmd, true));

            try
            {
                // Open sits inside the try, so a failure to open is logged as well; the finally
                // closes the connection whether or not the call succeeds.
                conn.Open();
                cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                _log.Error("Error in LogModificheComande: " + ex.Message, ex);
                throw ex;
            }
            finally
            {
                conn.Close();
            }
        }
    }
}
