/*
 * Supplies database connections to the rest of the program by delegating every request to one
 * Due_IDbConnectionProvider. That provider comes from one of three places: it is built from two
 * configuration settings (connection type and connection string) when the parameterless
 * constructor runs, passed to the other constructor, or swapped in later through
 * SetConnectionProvider. ConnectionString and ConnectionType open a throwaway connection from the
 * provider and read its string or its assembly-qualified type name.
 * CopyConnectionSettingsToConfiguration writes those two values back under the keys the
 * constructor reads, so a later parameterless instance can rebuild an equivalent provider.
 * Due_ConnectionEventArgs wraps one existing connection as a provider of that same instance.
 */
#region External Libraries
using System;
using System.Data;
using System.Data.SqlClient;

using Due.Sys;
using Due.Setup;
using Due.Utils;
using Due.Globalization;
#endregion

namespace Due.Data
{
    /// <summary>
    /// Concrete manager implementation that globally provides a data connection abstraction
    /// </summary>
    public sealed class Due_ConnectionManager : Due_BaseManager, Due_IConnectionManager, Due_IDbConnectionProvider
    {
        /// <summary>
        /// Configuration key for the connection string: read by the parameterless constructor,
        /// written by CopyConnectionSettingsToConfiguration and set to null by
        /// ClearGlobalConnectionString.
        /// </summary>
        public const string ConnectionStringAbsoluteConfigKey = "GlobalConnectionString";
        /// <summary>
        /// Configuration key for the connection type name handed to
        /// Due_DbUtils.GetNewConnectionProvider; CopyConnectionSettingsToConfiguration stores it as
        /// the assembly-qualified name of the connection class.
        /// </summary>
        public const string ConnectionTypeAbsoluteConfigKey = "GlobalConnectionStringType";
        
        static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(Due_ConnectionManager));

        /// <summary>
        /// The source of every connection this manager hands out; while it is null,
        /// GetNewConnection returns null, IsDelegatingConnectionGeneration is false and the two
        /// string properties throw InvalidOperationException.
        /// </summary>
        private Due_IDbConnectionProvider _delegatedProvider=null;

        /// <summary>
        /// Builds a new concrete manager instance. By default, it will try to load a delegated connection provider using
        /// the settings from the configuration files
        /// </summary>
        public Due_ConnectionManager()
        {
            // Missing settings and exceptions are logged inside this call rather than thrown, so
            // it can finish with _delegatedProvider still null.
            TryInitializeConnectionProviderUsingConfigurationSettings();
        }

        /// <summary>
        /// Builds a manager instance using a parameterized connection provider bound to a specific connection strategy
        /// </summary>
        /// <param name="delegatedProvider"></param>
        public Due_ConnectionManager(Due_IDbConnectionProvider delegatedProvider)
        {
            // Null is rejected here, unlike SetConnectionProvider, which accepts null and so
            // switches delegation off.
            if (delegatedProvider == null)
                throw new ArgumentNullException("delegateProvider", "Cannot use a null delegated provider");

            _log.Debug("Using delegated connection provider " + delegatedProvider);
            _delegatedProvider = delegatedProvider;
        }

        public int CommandTimeout
        {
            get
            {
                // Reads the "CommandTimeout" setting through the base class on every access,
                // passing Due_DbUtils.DEFAULT_COMMAND_TIMEOUT as the default argument.
                return GetAbsoluteSetting("CommandTimeout", Due_DbUtils.DEFAULT_COMMAND_TIMEOUT);
            }
        }
        
        /// <summary>
        /// Retrieves the current connection string from application configuration files
        /// </summary>
        public string ConnectionString
        {
            get
            {
                if (_delegatedProvider == null)
                {
                    throw new InvalidOperationException("Cannot get the connection string, since no delegated provider has been set");
                }

                // A fresh connection is created only to read its ConnectionString and is disposed
                // by the using block before returning, so the value reflects whatever the provider
                // builds at this moment.
                using (IDbConnection conn = _delegatedProvider.GetNewConnection())
                {
                    if (conn == null)
                    {
                        return(null);
                    }

                    return (conn.ConnectionString);
                }
            }
        }
        /// <summary>
        /// Retrieves the current connection strategy
        /// </summary>
        public string ConnectionType
        {
            get
            {
                if (_delegatedProvider == null)
                {
                    throw new InvalidOperationException("Cannot get the connection type, since no delegated provider has been set");
                }

                using (IDbConnection conn = _delegatedProvider.GetNewConnection())
                {
                    if (conn == null)
                    {
                        return (null);
                    }

                    // This assembly-qualified name is the form
                    // CopyConnectionSettingsToConfiguration saves under
                    // ConnectionTypeAbsoluteConfigKey, so it can be fed back into
                    // Due_DbUtils.GetNewConnectionProvider.
                    return (conn.GetType().AssemblyQualifiedName);
                }
            }
        }

        public bool IsDelegatingConnectionGeneration
        {
            get
            {
                return(_delegatedProvider != null);
            }
        }
        /// <summary>
        /// Set the delegated connection provider
        /// </summary>
        /// <param name="delegatedProvider"></param>
        public void SetConnectionProvider(Due_IDbConnectionProvider delegatedProvider)
        {
            // There is no null check here; passing null turns delegation off, after which
            // GetNewConnection returns null and ConnectionString and ConnectionType throw.
            _delegatedProvider = delegatedProvider;
        }
        /// <summary>
        /// This method will copy the current connection settings to the current application configuration files.
        /// If the configuration setting already exist, they will be overwritten
        /// </summary>
        public void CopyConnectionSettingsToConfiguration()
        {
            _log.Debug("Copying connection settings to configuration....");

            // This probe connection only proves that the provider can produce a connection, and it
            // is disposed immediately. ConnectionType and ConnectionString below each create and
            // dispose their own connection.
            IDbConnection conn = GetNewConnection();

            if (conn == null)
            {
                string message = "Cannot copy connection settings to configuration, because the manager is not able to generate a valid connection";
                _log.Error(message);
                throw new InvalidOperationException(message);
            }
            conn.Dispose();
            _log.Debug("Copying connection type " + ConnectionType + " to configuration....");
            // The type is written before the string, and both keys are overwritten if they already
            // hold values.
            ConfigManager.ManagerConfigurationSettings[ConnectionTypeAbsoluteConfigKey] = ConnectionType;
            _log.Debug("Copying connection string to configuration....");
            ConfigManager.ManagerConfigurationSettings[ConnectionStringAbsoluteConfigKey] = ConnectionString;
        }
        /// <summary>
        /// Reads the type first and then the string, and returns with a warning as soon as either
        /// lacks content according to HasContent. Only when both are present does it ask
        /// Due_DbUtils to build the provider; any exception along the way is logged with its
        /// details and not rethrown.
        /// </summary>
        private void TryInitializeConnectionProviderUsingConfigurationSettings()
        {
            try
            {
                _log.Info("Trying initializing connection provider using configuration settings...");
                string type = ConfigManager.ManagerConfigurationSettings[ConnectionTypeAbsoluteConfigKey];
                if (!Due_StringUtils.HasContent(type))
                {
                    _log.Warn("Cannot generate a new connection provider without a valid connection type.");
                    return;
                }
                _log.Debug("Connection Type=" + type);
                
                string cnStr = ConfigManager.ManagerConfigurationSettings[ConnectionStringAbsoluteConfigKey];
                if (!Due_StringUtils.HasContent(cnStr))
                {
                    _log.Warn("Cannot generate a new connection provider without a valid connection string.");
                    return;
                }
                _log.Debug("Connection String read from configuration");

                // A null result is only logged as a warning and leaves the manager without a
                // provider.
                _delegatedProvider = Due_DbUtils.GetNewConnectionProvider(cnStr, type);
                if (_delegatedProvider == null)
                {
                    _log.Warn("No delegate provider generated using the configuration settings");
                }
                else
                {
                    _log.Info("Delegate provider correctly generated using the configuration settings");
                }
            }
            catch (Exception exc)
            {
                _log.Error("Cannot generate a connection provider using configuration settings. The application will continue anyway:" + exc, exc);
            }
        }

        /// <summary>
        /// Not shared connections are NOT handled by any connection pool. Once you open one connection, the framework
        /// is responsible for the closure of the underlying connection. In this case, IDbConnection.Open method (even if
        /// previously invoked ) WILL NOT alter the Connection state.
        /// </summary>
        /// <returns></returns>
        public IDbConnection GetNewConnection()
        {
            // Returns null rather than throwing when no provider is set, so callers must check the
            // result.
            if (_delegatedProvider == null)
                return (null);

            return (_delegatedProvider.GetNewConnection());
        }
        public SqlConnection GetNewSqlConnection()
        {
            IDbConnection conn=GetNewConnection();

            // Hands the generic connection, which may be null, to Due_DbUtils for conversion to a
            // SqlConnection.
            return (Due_DbUtils.GetNewSqlConnection(conn));
        }
        /// <summary>
        /// Only the SqlServer alias is handled, and it is routed to GetNewSqlConnection; any other
        /// alias throws InvalidOperationException.
        /// </summary>
        public IDbConnection GetNewConnection(Due_DbConnectionTypeAliases connectionType, Type containerType)
        {
            Due_DbConnectionTypeAliases alias = connectionType;
            switch (alias)
            {
                case Due_DbConnectionTypeAliases.SqlServer:
                    return GetNewSqlConnection();
                default:
                    throw new InvalidOperationException("Cannot handle connection type conversion to " + connectionType);
            }
        }
        public void ClearGlobalConnectionString()
        {
            // Clears both configuration keys but leaves _delegatedProvider untouched, so this
            // instance keeps producing connections while a later parameterless instance finds no
            // settings.
            ConfigManager.ManagerConfigurationSettings[ConnectionTypeAbsoluteConfigKey] = null;
            ConfigManager.ManagerConfigurationSettings[ConnectionStringAbsoluteConfigKey] = null;
        }
    }

    /// <summary>
    /// Carries a connection as event data and doubles as a provider whose GetNewConnection returns
    /// that same instance, possibly null, on every call.
    /// </summary>
    public class Due_ConnectionEventArgs : EventArgs, Due_IDbConnectionProvider
    {
        IDbConnection _conn;

        public Due_ConnectionEventArgs(IDbConnection conn)
        {
            _conn = conn;
        }

        #region IConnectionProvider Members

        public IDbConnection GetNewConnection()
        {
            return _conn;
        }

        #endregion
    }
}
