/*
 * Resolves connection strings, either as given or by name from the application's connectionStrings
 * configuration, and opens SQL connections through a holder that tracks whether its connection is
 * open. GetConnection builds a holder, opens it, and returns it only when Open succeeded; on
 * failure the holder is closed and the exception goes on to the caller. The holder can open under
 * the hosting process identity instead of the current impersonated user, which matters for
 * integrated security.
 */
using System;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Security.Principal;
using System.Text;
using System.Web;
using System.Web.Configuration;
using System.Web.Hosting;
using System.Web.Security;

using System.Data.Common;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.DB
{
    internal static class MITEBEX_SqlConnectionHelper
    {
        // constants
        internal const string s_strUpperDataDirWithToken = "|DATADIRECTORY|";
        
        private static Object s_lock = new Object();

        internal static MITEBEX_SqlConnectionHolder GetConnection(string connectionString, bool revertImpersonation)
        {
            connectionString.ToUpperInvariant();
           MITEBEX_SqlConnectionHolder connection = new MITEBEX_SqlConnectionHolder(connectionString);
            bool success = false;

            try
            {
                try
                {
                    connection.Open(null, revertImpersonation);
                    success = true;
                }
                finally
                {
                    // When Open threw, _Opened is still false, so this Close does nothing; the
                    // reference is dropped and the exception continues to the caller.
                    if (!success)
                    {
                        connection.Close();
                        connection = null;
                    }
                }
            }
            finally
            {
            }
            return connection;
        }


        internal static string GetConnectionString(string specifiedConnectionString, bool lookupConnectionString, bool appLevel)
        {

            // Null or empty input returns null without touching configuration.
            if (specifiedConnectionString == null || specifiedConnectionString.Length < 1)
            { return null; }

            string strFinalConnectionString = null;

            if (lookupConnectionString == true)
            {

                // With lookup on, the argument is a name: "Main" returns the ConnectionString of
                // the configured entry named Main, and an unknown name returns null rather than
                // throwing.
                ConnectionStringSettings connectionStringSettings = ConfigurationManager.ConnectionStrings[specifiedConnectionString];

                if (connectionStringSettings != null)
                {
                    strFinalConnectionString = connectionStringSettings.ConnectionString;
                }
                
                if (strFinalConnectionString == null)
                { return null; }
            }
            else
            {
                strFinalConnectionString = specifiedConnectionString;
            }
            

            return strFinalConnectionString;
        }
    }

    internal sealed class MITEBEX_SqlConnectionHolder
    {
        internal SqlConnection _Connection;
        private bool _Opened;

        internal SqlConnection Connection { get { return _Connection; } }

        /// <summary>
        /// An ArgumentException from SqlConnection over a malformed string is rethrown as code 981,
        /// with the original as the inner exception.
        /// </summary>
        internal MITEBEX_SqlConnectionHolder(string connectionString) 
        {
            try
            {
                _Connection = new SqlConnection(connectionString);
            }
            catch (System.ArgumentException e)
            {
                throw new MITEBEX_ArgumentException(981, MITEBEX_SR.GetString("An error occurred while attempting to initialize a System.Data.SqlClient.SqlConnection object. The value that was provided for the connection String may be wrong, or it may contain an invalid syntax."), "connectionString", e);
            }
        }

        internal void Open(HttpContext context, bool revertImpersonate)
        {
            // Opening twice is a no-op, and Close is a no-op on a holder that was never opened, so
            // both can be called more than once.
            if (_Opened)
            { return; }

            if (revertImpersonate == true)
            {
                // Revert impersonation so the connection string using integrated
                // security uses the process identity, not the current client impersonation identity
                using (HostingEnvironment.Impersonate())
                {
                    Connection.Open();
                }
            }
            else
            {
                Connection.Open();
            }

            _Opened = true;
        }

        internal void Close()
        {
            if (!_Opened)
            { return; }

            Connection.Close();

            _Opened = false;
        }
    }
}
