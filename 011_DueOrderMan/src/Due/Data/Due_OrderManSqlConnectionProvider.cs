/*
 * Builds the connection string on every read from four OrderMan settings (server, database name,
 * username and password) through Due_DbUtils; setting it always throws InvalidOperationException.
 */
using System;
using Due.Windows.Forms;

namespace Due.Data
{
    public class Due_OrderManSqlConnectionProvider : Due_SqlConnectionProvider
    {
        #region Core functions
        public override string ConnectionString
        {
            get
            {
                // The settings are read fresh on each access, so a changed value applies to the
                // next connection string requested.
                return Due_DbUtils.GetNewSqlConnectionString(Due_SettingsHandler.CurrentSettingsForManagers["OrderManConnectionDBServer"],
                    Due_SettingsHandler.CurrentSettingsForManagers["OrderManConnectionDBName"],
                    Due_SettingsHandler.CurrentSettingsForManagers["OrderManConnectionUsername"],
                    Due_SettingsHandler.CurrentSettingsForManagers["OrderManConnectionPassword"]);
            }
            set
            {
                throw new InvalidOperationException("Cannot explicitly set the connection string for EasyOrder context");
            }
        }
        #endregion
    
    }
}
