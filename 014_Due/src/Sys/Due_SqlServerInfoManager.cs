using System;

namespace Due.Sys
{
    /// <summary>
    /// Gives the information about the SQL Server instances the applications use
    /// </summary>
    public class Due_SqlServerInfoManager : Due_BaseManager
    {
        /// <summary>
        /// A SQL Server instance that is not there
        /// </summary>
        public class SQLServerInexistentInstance
        {
            public Due_SqlServerInfo GetInfo()
            {
                return new Due_SqlServerInfo { IsInstalled = false };
            }
        }
    }
}
