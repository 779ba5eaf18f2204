/*
 * Builds this manager's connection settings from ManagerConfigurationSettings and reads the
 * version information that the compatibility check uses. OrderManConnectionType decides TipoDB,
 * and TipoDB chooses between a SQL Server string and an Access string; GetNewConnection passes the
 * ADO.NET string and the type name to Due_DbUtils. EasyPosVersion asks a new PizzeriaClass
 * instance for its version, and NeededEasyPosVersion reads the file version of the DLL beside the
 * executing assembly; both fall back to an empty Version when they fail. The last two properties
 * store the required database versions as absolute settings.
 */
#region using directives

using System;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using Due.Data;
using Due.EasyPos;
using EldaTor;
using Due.Net;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core.DAL;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Utils;
using zennoLia;
using Utilities2bit;
using VBA;

#endregion

namespace Due.OrderMan.DAL
{
    partial class Due_OrderManDAL
    {
        #region internal properties

        private string OrderManConnectionType
        {
            get
            {
                // Every derived connection property reads through here, so reading any of them
                // before the settings are assigned throws.
                if (ManagerConfigurationSettings == null) { throw new InvalidOperationException("Cannot get the connection type using a null ManagerConfigurationSettings"); }
                return ManagerConfigurationSettings["OrderManConnectionType"];
            }
        }

        private tipoDb TipoDB
        {
            get
            {
                if (OrderManConnectionType == null) { throw new InvalidOperationException("Cannot get TipoDB using a null ManagerConfigurationSettings"); }
                // A type name that starts with the full name of SqlConnection selects SQL. Any
                // other non-null value falls back to Access.
                return OrderManConnectionType.StartsWith(typeof(SqlConnection).FullName) ? tipoDb.Db_Sql : tipoDb.Db_MSAccess;
            }
        }

        public IDbConnection GetNewConnection()
        {
            // Each call builds a new connection object. The callers in this class open it
            // themselves.
            string connectionString = SqlConnectionStringADONET;
            string connectionType = OrderManConnectionType;
            return Due_DbUtils.GetNewConnection(connectionString, connectionType);
        }

        private string SqlConnectionStringADO
        {
            get
            {
                if (TipoDB == tipoDb.Db_Sql)
                {
                    // Server, database, user name and password are passed to the pattern as
                    // arguments 0 to 3, in that order.
                    return string.Format(Due_DbUtils.SqlConnectionStringPatternADO, ManagerConfigurationSettings["OrderManConnectionDBServer"], ManagerConfigurationSettings["OrderManConnectionDBName"], ManagerConfigurationSettings["OrderManConnectionUsername"], ManagerConfigurationSettings["OrderManConnectionPassword"]);
                }
                // Access uses the file path as argument 0, the fixed user name "admin" as argument
                // 1 and string.Empty as argument 2.
                return string.Format(Due_DbUtils.AccessConnectionStringPatternADO, ManagerConfigurationSettings["OrderManConnectionDBPath"], "admin", string.Empty);
            }
        }

        private string SqlConnectionStringADONET
        {
            get
            {
                if (TipoDB == tipoDb.Db_Sql)
                {
                    return Due_DbUtils.GetNewSqlConnectionString(ManagerConfigurationSettings["OrderManConnectionDBServer"], ManagerConfigurationSettings["OrderManConnectionDBName"], ManagerConfigurationSettings["OrderManConnectionUsername"], ManagerConfigurationSettings["OrderManConnectionPassword"]);
                }

                return string.Format(Due_DbUtils.AccessConnectionStringPatternADONET, ManagerConfigurationSettings["OrderManConnectionDBPath"], "admin", string.Empty);
            }
        }

        private string SqlSettingConnectionString
        {
            get
            {
                // The pattern itself comes from configuration and receives the settings database
                // path, "admin" and an empty string. SqlPrintersConnectionString reuses the same
                // pattern with the printers path.
                return string.Format(ManagerConfigurationSettings["SqlSettingConnectionString"], ManagerConfigurationSettings["OrderSettingsDBPath"], "admin", "");
            }
        }

        private string SqlPrintersConnectionString
        {
            get
            {
                return string.Format(ManagerConfigurationSettings["SqlSettingConnectionString"], ManagerConfigurationSettings["OrderPrintersDBPath"], "admin", "");
            }
        }

        public Version EasyPosVersion
        {
            get
            {
                try
                {
                    // Because p is dynamic, Versione4 is bound at run time, so a missing member or
                    // a failure inside the library lands in the catch below.
                    dynamic p = new PizzeriaClass();
                    return Due_ReflectionUtils.To4Version(p.Versione4());
                }
                catch (Exception ex)
                {
                    _log.Error("Error retrieving the installed EasyPOS version", ex);
                    // Failures are logged and reported as Version 0.0 instead of being propagated.
                    return new Version();
                }
            }
        }

        public string NeededEasyPosDllReferenceFilePath
        {
            get
            {
                // The reference DLL is expected in the same directory as the executing assembly.
                return Path.Combine(Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName, EasyPosDllFileName);
            }
        }

        public string EasyPosDllFileName
        {
            get { return "zennoLia.dll"; }
        }

        public Version NeededEasyPosVersion
        {
            get
            {
                try
                {
                    // Builds a four-part version from the file's major, minor, build and private
                    // parts, so the equality test in CheckCompatibileEasyPosVersion compares all
                    // four parts.
                    var versionInfo = FileVersionInfo.GetVersionInfo(NeededEasyPosDllReferenceFilePath);
                    return new Version(versionInfo.FileMajorPart, versionInfo.FileMinorPart, versionInfo.FileBuildPart, versionInfo.FilePrivatePart);
                }
                catch (Exception ex)
                {
                    _log.Error("Error retrieving the needed EasyPOS version", ex);
                    return new Version();
                }
            }
        }

        #endregion

        #region internal configuration settings accessors

        public Version NeededDbBackOfficeVersion
        {
            get { return new Version(GetAbsoluteSetting("NeededDbBackOfficeVersion", "0.0.0.0")); }
            set { SetAbsoluteSetting("NeededDbBackOfficeVersion", value); }
        }

        public Version NeededDbFrontOfficeVersion
        {
            get { return new Version(GetAbsoluteSetting("NeededDbFrontOfficeVersion", "0.0.0.0")); }
            set { SetAbsoluteSetting("NeededDbFrontOfficeVersion", value); }
        }

        #endregion
    }
}
