/*
 * Keeps an in-memory snapshot of stock levels per dish, read from the
 * due_rest.GetPietanzeGiacenzaLight stored procedure, and checks a proposed quantity against it.
 * Construction takes a new connection from the pooled connection manager and loads the first
 * snapshot through Initialize. PreviewStateForTransaction reloads before it judges, while
 * GetStorageState and GetAvailability read whatever snapshot was loaded last.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

using Due.Sys;
using Due.Utils;
using Due.Data;

using log4net;

namespace Due.EasyPos
{
    ///<summary>
    ///  Monitors the storage levels for food
    ///</summary>
    ///<since>EasyPos v. 5.7.16</since>
    public class Due_PietanzeStorageMonitor : Due_BaseManager, Due_IInitialize<IDbConnection>
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_PietanzeStorageMonitor));

        /// <summary>
        /// One connection that every Refresh reuses, opened and closed around each read.
        /// </summary>
        private IDbConnection _connection;

        private List<Due_StorageState> _storageStates = new List<Due_StorageState>();

        public Due_PietanzeStorageMonitor()
        {
            Initialize(ConnectionProvider.GetNewConnection());
        }

        private Due_IDbConnectionProvider _lazyConnProvider;
        public Due_IDbConnectionProvider ConnectionProvider
        {
            get
            {
                if (_lazyConnProvider == null) _lazyConnProvider = Due_ManagersPool.GetManager<Due_ConnectionManager>();
                return _lazyConnProvider;
            }
        }

        #region Due_IInitialize<IDbConnection> Members
        public void Initialize(IDbConnection conn)
        {
            if (conn == null) throw new ArgumentNullException("conn", "Cannot use a null connection");
            _connection = conn;
            
            Refresh();
        }
        #endregion

        /// <summary>
        /// Fills a local list and swaps it in only after the reader is drained, so a failed read
        /// leaves the previous snapshot in place. Columns 0, 1 and 2 map in order to the three
        /// constructor arguments, with 0 passed as the fallback in each conversion.
        /// </summary>
        private void Refresh()
        {
            IDbCommand cmd = _connection.CreateCommand();
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "due_rest.GetPietanzeGiacenzaLight";

            List<Due_StorageState> states = new List<Due_StorageState>();
            try
            {
                _connection.Open();
                IDataReader reader = cmd.ExecuteReader();

                while (reader.Read())
                {
                    states.Add(new Due_StorageState(
                        Due_MathUtils.ToInt32NotNullable(reader.GetValue(0), 0),
                        Due_MathUtils.ToDoubleNotNullable(reader.GetValue(1), 0),
                        Due_MathUtils.ToDoubleNotNullable(reader.GetValue(2), 0)
                        ));
                }
            }
            finally
            {
                _connection.Close();
            }

            _storageStates = states;
        }

        /// <summary>
        /// Example with RemainingQty 10 and AlertQty 3: qty 8 leaves 2, which is at or below 3, so
        /// UnderAlertQty; qty 11 leaves -1, so OutOfStorage; qty 5 leaves 5, so Ok. An ID missing
        /// from the snapshot is reported as Ok.
        /// </summary>
        public Due_StorageAlertLevel PreviewStateForTransaction(int id, double qty)
        {
            Refresh();

            Due_StorageState state = GetStorageState(id);
            if (state == null) return Due_StorageAlertLevel.Ok;

            if (state.RemainingQty - qty < 0) return Due_StorageAlertLevel.OutOfStorage;
            else if (state.RemainingQty - qty <= state.AlertQty) return Due_StorageAlertLevel.UnderAlertQty;
            else return Due_StorageAlertLevel.Ok;
        }

        public Due_StorageState GetStorageState(int id)
        {
            return _storageStates.Where(s => s.Id == id).FirstOrDefault();
        }

        /// <summary>
        /// Returns 0 for an unknown ID, the same value as for an item with nothing left.
        /// </summary>
        public double GetAvailability(int id)
        {
            Due_StorageState state = GetStorageState(id);
            if (state == null) return 0;
            return state.RemainingQty;
        }
    }
}
