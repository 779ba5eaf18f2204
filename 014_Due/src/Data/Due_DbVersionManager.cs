using System;

using Due.Sys;
using Due.Utils;

namespace Due.Data
{
    /// <summary>
    /// Reads the versions stored on the application DB
    /// </summary>
    public class Due_DbVersionManager : Due_BaseManager
    {
        private Due_ConnectionManager _lazyConnectionManager;
        /// <summary>
        /// Gets the connection manager giving the connections to the application DB
        /// </summary>
        public Due_ConnectionManager ConnectionManager
        {
            get
            {
                if (_lazyConnectionManager == null) _lazyConnectionManager = Due_ManagersPool.GetManager<Due_ConnectionManager>();
                return _lazyConnectionManager;
            }
        }

        /// <summary>
        /// Returns the back-office version stored on the DB, or null if no version string is found
        /// </summary>
        /// <returns>The version object or null</returns>
        public Version GetBackOfficeVersion()
        {
            string versione = Due_DbUtils.ExecuteScalar<string>("SELECT TOP 1 Versione FROM tabVersione", ConnectionManager.GetNewConnection());
            if (versione == null) return null;

            return Due_ReflectionUtils.To4Version(versione);
        }
    }
}
