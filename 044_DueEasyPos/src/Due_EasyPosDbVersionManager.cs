using System;

using Due.Data;
using Due.Utils;

namespace Due.EasyPos
{
    public class Due_EasyPosDbVersionManager : Due_DbVersionManager
    {
        /// <summary>
        /// Returns the front-office version stored on the DB. It may return null if the table PIZ_tabVersione does not exist or if no version string is found
        /// </summary>
        /// <returns>The version object or null</returns>
        public Version GetFrontOfficeVersion()
        {
            string versione = Due_DbUtils.ExecuteScalar<string>("SELECT TOP 1 Versione FROM PIZ_tabVersione", ConnectionManager.GetNewConnection());
            if (versione == null) return null;

            return Due_ReflectionUtils.To4Version(versione);
        }
    }
}
