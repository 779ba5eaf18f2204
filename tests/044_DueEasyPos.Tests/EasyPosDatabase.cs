using System;
using System.Configuration;
using System.Data.SqlClient;
using Due.Data;
using Due.Sys;
using Due.Windows.Forms;
using Xunit;

namespace Due.EasyPos.Tests
{
    // The restaurant database EasyPOS on the SQL Server stand-in (stubs/SqlServer) that CI starts; DUE_SQLSERVER holds
    // its address. 044's tables and procedures come from 044_DueEasyPos/src/EasyPOS.schema.sql. The services find their
    // connection through the Due_ConnectionManager in the managers pool, as the table-service app registers it.
    public static class EasyPosDatabase
    {
        public static string ConnectionString
        {
            get
            {
                var s = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
                if (string.IsNullOrEmpty(s)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
                return "Data Source=" + s + ";Initial Catalog=EasyPOS;User ID=sa;Password=sa";
            }
        }

        public static void RegisterConnectionManager()
        {
            var settings = new EasyPosSettings();
            settings.Reset();
            Due_SettingsHandler.Initialize(settings);
            Due_ManagersPool.AddManager(new Due_ConnectionManager(new Due_SqlConnectionProvider(ConnectionString)), Due_ManagersPoolBehaviourOnInsert.Overwrite);
        }

        public static object Scalar(string sql, params SqlParameter[] parameters)
        {
            using (var conn = new SqlConnection(ConnectionString))
            using (var cmd = new SqlCommand(sql, conn))
            {
                cmd.Parameters.AddRange(parameters);
                conn.Open();
                return cmd.ExecuteScalar();
            }
        }

        public static void Execute(string sql, params SqlParameter[] parameters)
        {
            using (var conn = new SqlConnection(ConnectionString))
            using (var cmd = new SqlCommand(sql, conn))
            {
                cmd.Parameters.AddRange(parameters);
                conn.Open();
                cmd.ExecuteNonQuery();
            }
        }
    }

    // The application's settings, handed to the managers as the table-service app does (Due_SettingsHandler.Initialize).
    public class EasyPosSettings : ApplicationSettingsBase
    {
        [UserScopedSetting, DefaultSettingValue("100")]
        public int Due_EasyPos_PrinterServer_Due_PrinterServerMessagesSpooler_WaitModeThreadSleep
        {
            get { return (int)this["Due_EasyPos_PrinterServer_Due_PrinterServerMessagesSpooler_WaitModeThreadSleep"]; }
            set { this["Due_EasyPos_PrinterServer_Due_PrinterServerMessagesSpooler_WaitModeThreadSleep"] = value; }
        }
    }

    [CollectionDefinition("EasyPOS")]
    public class EasyPosCollection { }
}
