/*
 * Builds database connections by handing every request to a delegated connection provider. It is
 * exported through MEF as one shared instance under both the connection-manager and
 * connection-provider interfaces. The parameterless constructor reads a connection type and a
 * connection string from configuration and asks Due_DbUtils to build the provider; any failure is
 * only logged, and the provider stays null. When there is no provider, GetNewConnection and the
 * typed variants built on it return null, while ConnectionString and ConnectionType throw.
 * CopyConnectionSettingsToConfiguration writes back the two keys the constructor reads, and
 * ClearGlobalConnectionString nulls them.
 */
using System;
using System.Data;
using System.Data.EntityClient;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.ComponentModel.Composition;
using Due.Globalization;
using Due.Sys;
using Due.Utils;
using log4net;

namespace Due.Data
{
	/// <summary>
	/// A manager deferring connection string generation to delegated connection provider,
	/// which is initialized to use configuration settings.
	/// You can change the connection provider using method SetConnectionProvider.
	/// </summary>
	[PartCreationPolicy(CreationPolicy.Shared)]
	[Export(typeof(Due_IConnectionManager))]
	[Export(typeof(Due_IDbConnectionProvider))]
	public sealed class Due_ConnectionManager : Due_BaseManager, Due_IConnectionManager
	{
		/// <summary>
		/// The connection string absolute configuration key
		/// </summary>
		public const string ConnectionStringAbsoluteConfigKey = "GlobalConnectionString";

		/// <summary>
		/// The connection type absolute configuration key
		/// </summary>
		public const string ConnectionTypeAbsoluteConfigKey = "GlobalConnectionStringType";
        
		#region Private Members
		private static readonly ILog _log = LogManager.GetLogger(typeof(Due_ConnectionManager));
		/// <summary>
		/// Every connection request is forwarded to this provider. It stays null when either
		/// configuration key is missing, when Due_DbUtils returns null, or when initialization
		/// throws, and SetConnectionProvider can set it back to null.
		/// </summary>
		private Due_IDbConnectionProvider _delegatedProvider;
		#endregion
		
		#region Public Methods

        #region Constructors
		/// <summary>
		/// Initializes a new instance of the Due_ConnectionManager class using configuration settings
		/// </summary>
		public Due_ConnectionManager()
		{
			// Bad or missing configuration never makes this constructor throw, so callers must
			// check IsDelegatingConnectionGeneration or be ready for null connections.
			TryInitializeConnectionProviderUsingConfigurationSettings();
		}

		/// <summary>
		/// Creates a new manager deferring database connection generation to the given provider
		/// </summary>
		/// <param name="delegatedProvider"></param>
		public Due_ConnectionManager(Due_IDbConnectionProvider delegatedProvider)
		{
			// Unlike SetConnectionProvider, this constructor refuses null, so an instance built
			// this way starts out delegating.
			if (delegatedProvider == null)
			{
				throw new ArgumentNullException("delegateProvider", "Cannot use a null delegated provider");
			}

			_log.Debug("Using delegated connection provider " + delegatedProvider);

			_delegatedProvider = delegatedProvider;
		} 
        #endregion

		public int CommandTimeout
		{
			// Read again on every access, with Due_DbUtils.DEFAULT_COMMAND_TIMEOUT passed as the
			// default. It does not depend on the delegated provider.
			get { return GetAbsoluteSetting("CommandTimeout", Due_DbUtils.DEFAULT_COMMAND_TIMEOUT); }
		}

		/// <summary>
		/// The connection string is deferred to the delegated connection provider
		/// </summary>
		public string ConnectionString
		{
			get
			{
                if (_delegatedProvider == null) { throw new InvalidOperationException("Cannot get the connection string, since no delegated provider has been set"); }

				// A fresh connection is created only to read its string and is disposed when the
				// using block ends, so each read of this property creates one connection. A null
				// connection from the provider gives null, not an exception.
				using (IDbConnection retVal = _delegatedProvider.GetNewConnection())
				{
					return retVal == null ? null : retVal.ConnectionString;
				}
			}
		}

		/// <summary>
		/// The connection type is deferred to the delegated connection provider
		/// </summary>
		public string ConnectionType
		{
			get
			{
                if (_delegatedProvider == null) { throw new InvalidOperationException("Cannot get the connection type, since no delegated provider has been set"); }

				using (IDbConnection conn = _delegatedProvider.GetNewConnection())
				{
					// This assembly-qualified name of the connection's runtime class is what
					// CopyConnectionSettingsToConfiguration stores under
					// GlobalConnectionStringType.
					return conn == null ? null : conn.GetType().AssemblyQualifiedName;
				}
			}
		}

		/// <summary>
		/// True if the connection generation is delegated to another provider
		/// </summary>
		public bool IsDelegatingConnectionGeneration
		{
			get { return (_delegatedProvider != null); }
		}

		/// <summary>
		/// Does not check for a circular reference of delegated providers
		/// </summary>
		/// <param name="delegatedProvider"></param>
		public void SetConnectionProvider(Due_IDbConnectionProvider delegatedProvider)
		{
			// Passing null turns delegation off: GetNewConnection then returns null and the two
			// string properties throw. A provider chain that leads back to this manager would
			// recurse on the next request.
			_delegatedProvider = delegatedProvider;
		}

		/// <summary>
		/// Copies connection settings to configuration
		/// </summary>
		public void CopyConnectionSettingsToConfiguration()
		{
			_log.Debug("Copying connection settings to configuration....");

			// This probe connection only shows that the provider can produce one and is disposed
			// at once. ConnectionType and ConnectionString then each create and dispose a
			// connection of their own.
			IDbConnection conn = GetNewConnection();

			if (conn == null)
			{
				string errorMessage =
					"Cannot copy connection settings to configuration, because the manager is not able to generate a valid connection";
				_log.Error(errorMessage);
				throw new InvalidOperationException(errorMessage);
			}
			conn.Dispose();

			_log.Debug("Copying connection type " + ConnectionType + " to configuration....");
			// These are the same keys the parameterless constructor reads, so a manager created
			// afterwards starts from these values.
			ConfigManager.ManagerConfigurationSettings[ConnectionTypeAbsoluteConfigKey] = ConnectionType;

			_log.Debug("Copying connection string to configuration....");
			ConfigManager.ManagerConfigurationSettings[ConnectionStringAbsoluteConfigKey] = ConnectionString;
		}
		#endregion

		#region IDbConnectionProvider members

		public IDbConnection GetNewConnection()
		{
            // With no provider this returns null instead of throwing, and the typed methods below
            // pass that null on to Due_DbUtils.
            if (_delegatedProvider == null) { return null; }
			return _delegatedProvider.GetNewConnection();
		}

		public EntityConnection GetNewEntityConnection(Type entityContainerType)
		{
			IDbConnection conn = GetNewConnection();
			
			return Due_DbUtils.GetNewEntityConnection(entityContainerType, conn);
		}

		public OleDbConnection GetNewOleDbConnection()
		{
			IDbConnection conn = GetNewConnection();

			return Due_DbUtils.GetNewOleDbConnection(conn);
		}

		public SqlConnection GetNewSqlConnection()
		{
			IDbConnection conn = GetNewConnection();

			return Due_DbUtils.GetNewSqlConnection(conn);
		}

		/// <summary>
		/// containerType is used only by the EntityFramework branch; any other alias value throws.
		/// </summary>
		public IDbConnection GetNewConnection(Due_DbConnectionTypeAliases connectionType, Type containerType)
		{
			switch (connectionType)
			{
				case Due_DbConnectionTypeAliases.SqlServer:
					return GetNewSqlConnection();
				case Due_DbConnectionTypeAliases.OleDB:
					return GetNewOleDbConnection();
				case Due_DbConnectionTypeAliases.EntityFramework:
					return GetNewEntityConnection(containerType);
				default:
					throw new InvalidOperationException("Cannot handle connection type conversion to " + connectionType);
			}
		}		

		#endregion
		
		#region Private methods

		private void TryInitializeConnectionProviderUsingConfigurationSettings()
		{
			try
			{
				_log.Info("Trying initializing connection provider using configuration settings...");

				string connectionType = ConfigManager.ManagerConfigurationSettings[ConnectionTypeAbsoluteConfigKey];

				// Both keys need content before a provider is built. If either is missing, the
				// method logs a warning and leaves _delegatedProvider null.
				if (!Due_StringUtils.HasContent(connectionType))
				{
					_log.Warn("Cannot generate a new connection provider without a valid connection type.");
					return;
				}

				_log.Debug("Connection Type=" + connectionType);

				string connectionString = ConfigManager.ManagerConfigurationSettings[ConnectionStringAbsoluteConfigKey];

				if (!Due_StringUtils.HasContent(connectionString))
				{
					_log.Warn("Cannot generate a new connection provider without a valid connection string.");
					return;
				}

				_log.Debug("Connection String found in configuration");

				// A null result from Due_DbUtils is logged as a warning, not treated as an error.
				_delegatedProvider = Due_DbUtils.GetNewConnectionProvider(connectionString, connectionType);

			    if (_delegatedProvider == null)
			    {
                    _log.Warn("No delegate provider generated using the configuration settings");    
			    } else
			    {
                    _log.Info("Delegate provider correctly generated using the configuration settings");    
			    }


			}
			catch (Exception ex)
			{
				// Every exception is caught so that construction never fails; the instance can
				// still delegate later through SetConnectionProvider.
				_log.Error("Cannot generate a connection provider using configuration settings. The application will continue anyway:" + ex, ex);
			}
		}
        #endregion

        #region Configuration methods
        public void ClearGlobalConnectionString()
        {
            // Only configuration is cleared. The current _delegatedProvider is kept, so this
            // instance goes on delegating.
            ConfigManager.ManagerConfigurationSettings[ConnectionTypeAbsoluteConfigKey] = null;
            ConfigManager.ManagerConfigurationSettings[ConnectionStringAbsoluteConfigKey] = null;
        } 
        #endregion
	}
}
