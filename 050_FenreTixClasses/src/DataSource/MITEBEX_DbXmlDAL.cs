/*
 * Stores XML items in a SQL database, keyed by string codes, running command texts that are read
 * from XML configuration. Each operation gets a new connection from GetNewConnection, binds the
 * code as @PK, opens the connection, runs its command and closes the connection again in a finally
 * block. GetNewConnection tries three sources in order: a cached database proxy, the configured
 * connection string, and then a proxy factory service found on Parent. FromXmlNode must fill the
 * command properties before the operations run, and SerializeInfoIntoXmlNode writes them back
 * under the same tag names. Saves branch on the save mode, and only the backup mode can return a
 * backup code.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Xml;
using System.IO;
using System.Linq;
using System.Text;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Services;
using FenreTix.Classes.DB;

namespace FenreTix.Classes.DataSource
{
	public class MITEBEX_DbXmlDAL : MITEBEX_DAL, MITEBEX_IDbDAL
	{
		/// <summary>
		/// Only passes the environment hook to the base class. The connection string and all
		/// command texts stay null until FromXmlNode or the setters assign them.
		/// </summary>
		public MITEBEX_DbXmlDAL(MITEBEX_IService environmentHook) : base(environmentHook)
		{
		}

		/// <summary>
		/// These tag names are shared by FromXmlNode and SerializeInfoIntoXmlNode. Renaming one
		/// changes both reading and writing, so configuration XML that uses the old name would load
		/// that value as an empty string.
		/// </summary>
		private const string _connectionStringTagName = "connectionString";
		private const string _saveCommandAllowOverwriteTagName = "saveAllowOverwriteCommand";
		private const string _saveCommandAllowOverwriteWithBackupTagName = "saveAllowOverwriteWithBackupCommand";
		private const string _saveCommandDontAllowOverwriteTagName = "saveDontAllowOverwriteCommand";
		private const string _loadCommandTagName = "loadCommand";
		private const string _deleteCommandTagName = "deleteCommand";
		private const string _getAllCodesCommandTagName = "getAllCodesCommand";
		private const string _getAllResourcesCodesCommandTagName = "getAllResourcesCodesCommand";
		private const string _getAllBackupCodesCommandTagName = "getAllBackupCodesCommand";
		private const string _checkDataExistenceCommandTagName = "checkDataExistenceCommand";
		private const string _checkBackupDataExistenceCommandTagName = "checkBackupDataExistenceCommand";
		private const string _loadBackupDataCommandTagName = "loadBackupDataCommand";
		private const string _deleteBackupDataCommandTagName = "deleteBackupDataCommand";


		/// <summary>
		/// GetNewConnection uses this only when no proxy is cached yet and the value has readable
		/// content.
		/// </summary>
		public string ConnectionString
		{
			get;
			set;
		}

		#region DAL stored commands
		/// <summary>
		/// Used to save a version of an item indexed by code. If the code exists it 
		/// is overwritten but a backup copy of the old version is kept. 
		/// Only for back end database commands
		/// </summary>
		public string SaveAllowOverwriteWithBackupCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to save an item in the database with a unique key. Exception is thrown if an  
		/// item with a unique key already exists in the db.
		/// Only for back end database commands
		/// </summary>
		public string SaveDontAllowOverwriteCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to save (or overwrite) an item in the database with a unique key. If an  
		/// item with the same unique key already exists, it is overwritten and no backup is kept
		/// Only for back end database commands
		/// </summary>
		public string SaveAllowOverwriteCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to retrieve an item from a database using an item's key.
		/// Only for back end database commands
		/// </summary>
		public string LoadCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to delete an item from the database using an item's key.
		/// Only for back end database commands.
		/// </summary>
		public string DeleteCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to get all item codes from the DB
		/// Only for back end database commands
		/// </summary>
		public string GetAllCodesCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to check the existance of an item in the DB using its key
		/// </summary>
		public string CheckDataExistenceCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to check the existance of a backup item in the DB using its backup key
		/// Only for back end database commands
		/// </summary>
		public string CheckBackupDataExistenceCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to get all codes of resources linked to an item
		/// Only for back end database commands
		/// </summary>
		public string GetAllResourcesCodesCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Used to get all backup codes of resources linked to an item
		/// Only for back end database commands
		/// </summary>
		public string GetAllBackupCodesCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Loads a backup version of an item using a backup token
		/// Only for back end database commands
		/// </summary>
		public string LoadBackupDataCommand
		{
			get;
			set;
		}

		/// <summary>
		/// Deletes a backup copy of an item using a backup token
		/// Only for back end database commands
		/// </summary>
		public string DeleteBackupDataCommand
		{
			get;
			set;
		}

		#endregion

		#region MITEBEX_DAL

		/// <summary>
		/// Runs LoadCommand with the code and builds a new XmlDocument from the first column of the
		/// first row, read as SqlXml, then returns that document's root element. When no row comes
		/// back it throws instead of returning null.
		/// </summary>
		protected override XmlNode ExecuteLoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
		{
			IDbConnection connection = GetNewConnection();
			try
			{
				using (IDbCommand cmd = connection.CreateCommand(LoadCommand))
				{
					cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, key.Value);
					connection.Open();

					// The cast is required because GetSqlXml exists only on SqlDataReader, so the
					// connection must produce a SQL Server reader.
					using (SqlDataReader dataReader = (SqlDataReader)cmd.ExecuteReader())
					{
						if (dataReader.Read())
						{
							XmlDocument o = new XmlDocument();
							// Only column 0 of the first row is read; any further columns or rows
							// are ignored.
							o.Load(dataReader.GetSqlXml(0).CreateReader());

							return o.DocumentElement;
						}
						else
							throw new MITEBEX_InvalidOperationException(8882002,
								string.Format("Unable to load item with key '{0}' using command '{1}'", key, LoadCommand));
					}
				}
			}
			finally
			{
				// This runs on every exit path, including the return inside the using blocks and
				// the thrown exception. The State check skips closing a connection that was never
				// opened, for example when building the command throws.
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
		}

		/// <summary>
		/// Branches on saveMode. Only Backup mode can add a code, so the array holds zero or one
		/// element. A mode outside the three cases matches no branch, saves nothing and returns an
		/// empty array.
		/// </summary>
		protected override MITEBEX_IBackupCode[] ExecuteSaveData(XmlNode o, MITEBEX_ICode key, MITEBEX_DataSourceSaveMode saveMode,
			MITEBEX_IIdentityProfile identity)
		{
			List<MITEBEX_IBackupCode> codes = new List<MITEBEX_IBackupCode>();
			MITEBEX_IBackupCode backupCode;

			switch (saveMode)
			{
				case MITEBEX_DataSourceSaveMode.DontAllowOverwrite:
					ExecuteSaveData_DontAllowOverwrite(o, key, identity);
					break;
				case MITEBEX_DataSourceSaveMode.AllowOverwrite:
					ExecuteSaveData_AllowOverwrite(o, key, identity);
					break;
				case MITEBEX_DataSourceSaveMode.Backup:
					// Backup mode needs a backupable code because the returned backup code wraps
					// the original key. A plain code is rejected here, before any connection is
					// made.
					if (!(key is MITEBEX_IBackupableCode))
						throw new MITEBEX_ArgumentException(2004,
							"Cannot save in backup mode, because a " + typeof(MITEBEX_IBackupableCode) + 
							" code is requested, but a " + key.GetType() + " was given: " + key,
							"key");
					backupCode = ExecuteSaveData_AllowOverwriteWithBackup(o, (MITEBEX_IBackupableCode)key, identity);
					// A null result, meaning the command left @BackupToken unset, adds nothing, so
					// the caller receives an empty array.
					if (backupCode != null)
						codes.Add(backupCode);
					break;
			}

			return codes.ToArray();
		}

		protected virtual MITEBEX_IBackupCode ExecuteSaveData_AllowOverwriteWithBackup(XmlNode o, MITEBEX_IBackupableCode key, 
			MITEBEX_IIdentityProfile identity)
		{
			IDbConnection connection = GetNewConnection();
			try
			{
				IDbCommand cmd = connection.CreateCommand(SaveAllowOverwriteWithBackupCommand);
				IDbDataParameter outputParameter;

				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, key.Value);
				// OuterXml includes the node itself, so the root element of o is stored, not only
				// its children. Reading it as an element fragment lets it be passed as a typed
				// SqlXml value.
				SqlXml s = new SqlXml(new XmlTextReader(o.OuterXml, XmlNodeType.Element, null));
				cmd.AddParameter("@Content", DbType.Xml, ParameterDirection.Input, s);
				// The parameter is kept in a variable because an output value can only be read
				// after ExecuteNonQuery has run.
				outputParameter =
					cmd.AddParameter("@BackupToken", DbType.String, ParameterDirection.Output, 19, (byte)0);

				connection.Open();
				int numResults = cmd.ExecuteNonQuery();
				if (numResults != 1 && numResults != 2)
					throw new MITEBEX_InvalidOperationException(2006, "Wrong number of saved records. Expected=1 or 2. Actual=" + numResults);

				// A DBNull or null token means the command produced no backup, and the method
				// returns null.
				if (Convert.IsDBNull(outputParameter.Value) || outputParameter.Value == null)
					return null;
				else
				{
					string backupToken = (string)outputParameter.Value;
					// The token and the original key together form the backup code handed back
					// through ExecuteSaveData.
					return new MITEBEX_BackupCode(key, backupToken);
				}
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
		}

		/// <summary>
		/// Runs SaveAllowOverwriteCommand. Exactly one affected row is accepted, so both an insert
		/// and an overwrite succeed, while 0 or more than 1 affected rows throws.
		/// </summary>
		protected virtual void ExecuteSaveData_AllowOverwrite(XmlNode o, MITEBEX_ICode key,
			MITEBEX_IIdentityProfile identity)
		{
			IDbConnection connection = GetNewConnection();
			try
			{
				IDbCommand cmd = connection.CreateCommand(SaveAllowOverwriteCommand);

				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, key.Value);
				SqlXml s = new SqlXml(new XmlTextReader(o.OuterXml, XmlNodeType.Element, null));
				cmd.AddParameter("@Content", DbType.Xml, ParameterDirection.Input, s);

				connection.Open();
				int numResults = cmd.ExecuteNonQuery();
				if (numResults != 1)
					throw new MITEBEX_InvalidOperationException(2005, "Wrong number of saved records. Expected=1. Actual=" + numResults);
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
		}

		/// <summary>
		/// Binds the same parameters as the overwrite variant but runs
		/// SaveDontAllowOverwriteCommand. Whether an existing code is rejected depends on that
		/// command text; this method only checks that exactly one row was affected.
		/// </summary>
		private void ExecuteSaveData_DontAllowOverwrite(XmlNode o, MITEBEX_ICode key,
			MITEBEX_IIdentityProfile identity)
		{
			IDbConnection connection = GetNewConnection();
			try
			{
				IDbCommand cmd = connection.CreateCommand(SaveDontAllowOverwriteCommand);

				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, key.Value);
				SqlXml s = new SqlXml(new XmlTextReader(o.OuterXml, XmlNodeType.Element, null));
				cmd.AddParameter("@Content", DbType.Xml, ParameterDirection.Input, s);

				connection.Open();
				int numResults = cmd.ExecuteNonQuery();
				if (numResults != 1)
					throw new MITEBEX_InvalidOperationException(2003, "Wrong number of saved records. Expected=1. Actual=" + numResults);
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
		}

		/// <summary>
		/// Accepts any count of 1 or more, so a command that removes several rows still succeeds.
		/// Zero rows throws, which makes deleting a missing code an error rather than a no-op.
		/// </summary>
		protected override void ExecuteDeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
		{
			IDbConnection connection = GetNewConnection();
			try
			{
				IDbCommand cmd = connection.CreateCommand(DeleteCommand);
				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, key.Value);

				connection.Open();
				int numResults = cmd.ExecuteNonQuery();
				if (numResults < 1)
					throw new MITEBEX_InvalidOperationException(2004, "Wrong number of deleted records. Expected >= 1. Actual=" + numResults);
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
		}

		/// <summary>
		/// The scalar must be an Int32: the direct cast throws on another numeric type or on a null
		/// result. A count of 0 gives false and any positive count gives true.
		/// </summary>
		protected override bool ExecuteCheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
		{
			IDbConnection connection = GetNewConnection();
			try
			{
				IDbCommand cmd = connection.CreateCommand(CheckDataExistenceCommand);

				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, key.Value);

				connection.Open();
				int count = (int)cmd.ExecuteScalar();
				if(count > 0)
					return true;
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
			// Reached only when the count is not positive; the finally block has already closed
			// the connection.
			return false;
		}

		public override MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey)
		{
			IDbConnection connection = GetNewConnection();

			List<MITEBEX_IBackupCode> codes = new List<MITEBEX_IBackupCode>();

			try
			{
				IDbCommand cmd = connection.CreateCommand(GetAllBackupCodesCommand);

				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, itemKey.Value);

				connection.Open();
				IDataReader rows = cmd.ExecuteReader();
				while (rows.Read())
					codes.Add(new MITEBEX_BackupCode(rows.GetString(0)));
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}

			return codes.ToArray();
		}

		/// <summary>
		/// A null backupKey returns false without opening a connection. Otherwise the same rule as
		/// ExecuteCheckDataExistence applies: an Int32 scalar, where a positive value means true.
		/// </summary>
		public override bool CheckBackupDataExistence(MITEBEX_IBackupCode backupKey)
		{
			if (backupKey == null)
				return false;

			IDbConnection connection = GetNewConnection();
			try
			{
				IDbCommand cmd = connection.CreateCommand(CheckBackupDataExistenceCommand);

				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, backupKey.Value);

				connection.Open();
				int count = (int)cmd.ExecuteScalar();
				if (count > 0)
					return true;
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
			return false;
		}

		/// <summary>
		/// Follows the same path as ExecuteLoadData but runs LoadBackupDataCommand with the backup
		/// code's Value. A missing row throws.
		/// </summary>
		public override XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey)
		{
			IDbConnection connection = GetNewConnection();
			try
			{
				using (IDbCommand cmd = connection.CreateCommand(LoadBackupDataCommand))
				{
					cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, backupKey.Value);
					connection.Open();
					using (SqlDataReader dataReader = (SqlDataReader)cmd.ExecuteReader())
					{
						if (dataReader.Read())
						{
							XmlDocument o = new XmlDocument();
							o.Load(dataReader.GetSqlXml(0).CreateReader());
							return o.DocumentElement;
						}
						else
							throw new MITEBEX_InvalidOperationException(99992002, "Unable to load backup item with code " + backupKey);
					}
				}
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
		}

		/// <summary>
		/// Unlike ExecuteDeleteData, this requires exactly one affected row, so 0 rows and 2 or
		/// more rows both throw.
		/// </summary>
		public override void DeleteBackupData(MITEBEX_IBackupCode backupKey)
		{
			IDbConnection connection = GetNewConnection();
			try
			{
				IDbCommand cmd = connection.CreateCommand(DeleteBackupDataCommand);
				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, backupKey.Value);

				connection.Open();
				int numResults = cmd.ExecuteNonQuery();
				if (numResults != 1)
					throw new MITEBEX_InvalidOperationException(2004, "Wrong number of deleted backup records for code " + backupKey + 
						". Expected=1. Actual=" + numResults);
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}
		}

		/// <summary>
		/// Runs GetAllCodesCommand with no parameters and wraps the string in column 0 of each row
		/// as a string code, keeping the order the command returns.
		/// </summary>
		protected override MITEBEX_ICode[] ExecuteGetAllKeys()
		{
			IDbConnection connection = GetNewConnection();

			List<MITEBEX_ICode> codes = new List<MITEBEX_ICode>();

			try
			{
				IDbCommand cmd = connection.CreateCommand(GetAllCodesCommand);

				connection.Open();
				IDataReader rows = cmd.ExecuteReader();
				while (rows.Read())
					codes.Add(new MITEBEX_StringCode(rows.GetString(0)));
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}

			return codes.ToArray();
		}

		public override MITEBEX_ICode[] GetAllResourcesCodes(MITEBEX_ICode itemCode)
		{
			IDbConnection connection = GetNewConnection();

			List<MITEBEX_ICode> codes = new List<MITEBEX_ICode>();

			try
			{
				IDbCommand cmd = connection.CreateCommand(GetAllResourcesCodesCommand);

				cmd.AddParameter("@PK", DbType.String, ParameterDirection.Input, itemCode.Value);

				connection.Open();
				IDataReader rows = cmd.ExecuteReader();
				while (rows.Read())
					codes.Add(new MITEBEX_StringCode(rows.GetString(0)));
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}

			return codes.ToArray();
		}

		public override MITEBEX_ICode FindResourceByCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, bool generateNewResourceCodeIfNotFound)
		{
			return null;
		}

		public override MITEBEX_ICode[] SaveResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, MemoryStream resourceContent)
		{
			return null;
		}

		public override void DeleteResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
		{
		}

		#endregion

		#region Private methods

		/// <summary>
		/// Returns a new, unopened connection that the caller must close. Once a proxy is cached it
		/// takes priority, so a connection string set later is no longer used.
		/// </summary>
		private IDbConnection GetNewConnection()
		{
			if (_databaseProxy != null)
				return _databaseProxy.GetNewConnection();
			if (MITEBEX_Utils.HasReadableContent(ConnectionString))
				return new SqlConnection(ConnectionString);
			MITEBEX_DbProxyFactoryService service;
			
				// The direct cast requires Parent to implement MITEBEX_IServiceProvider; any other
				// parent throws here.
				service =
					((MITEBEX_IServiceProvider)Parent).FindService<MITEBEX_DbProxyFactoryService>();

			if (service != null)
			{
				// The proxy is cached so later calls skip the service lookup.
				_databaseProxy = service.GetNewProxy();
				
				return _databaseProxy.GetNewConnection();
			}

			// Reached only when there is no cached proxy, no readable connection string and no
			// factory service.
			throw new MITEBEX_InvalidOperationException(1938623413, "Cannot generate a valid DB connection");
		}

		#endregion

		/// <summary>
		/// Assigned lazily by GetNewConnection and then shared by every operation on this instance.
		/// </summary>
		private MITEBEX_IDatabaseProxy _databaseProxy;

		#region MITEBEX_IXmlSerializableDeserializable Members

		/// <summary>
		/// Reads the base settings first, then the connection string and each command from child
		/// elements. A missing element yields an empty string, so an operation whose command was
		/// never configured runs with empty command text.
		/// </summary>
		public override void FromXmlNode(XmlNode nodo)
		{
			base.FromXmlNode(nodo);

			ConnectionString = SerializationProcessor.FromParentXmlNode_String(nodo, _connectionStringTagName, 
				String.Empty);

			SaveAllowOverwriteCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _saveCommandAllowOverwriteTagName, String.Empty);

			SaveAllowOverwriteWithBackupCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _saveCommandAllowOverwriteWithBackupTagName, String.Empty);

			SaveDontAllowOverwriteCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _saveCommandDontAllowOverwriteTagName, String.Empty);

			LoadCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _loadCommandTagName, String.Empty);

			DeleteCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _deleteCommandTagName, String.Empty);

			GetAllCodesCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _getAllCodesCommandTagName, String.Empty);

			GetAllResourcesCodesCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _getAllResourcesCodesCommandTagName, String.Empty);

			GetAllBackupCodesCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _getAllBackupCodesCommandTagName, String.Empty);

			LoadBackupDataCommand = 
				SerializationProcessor.FromParentXmlNode_String(nodo, _loadBackupDataCommandTagName, String.Empty);

			DeleteBackupDataCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _deleteBackupDataCommandTagName, String.Empty);

			CheckDataExistenceCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _checkDataExistenceCommandTagName, String.Empty);
			
			CheckBackupDataExistenceCommand =
				SerializationProcessor.FromParentXmlNode_String(nodo, _checkBackupDataExistenceCommandTagName, String.Empty);
		}

		/// <summary>
		/// Writes the connection string and the twelve command texts as element content, using the
		/// same tag names FromXmlNode reads, so a written node loads back into the same values.
		/// </summary>
		public override void SerializeInfoIntoXmlNode(XmlNode parentNode)
		{
			base.SerializeInfoIntoXmlNode(parentNode);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, ConnectionString, 
				_connectionStringTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, SaveAllowOverwriteCommand, 
				_saveCommandAllowOverwriteTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, SaveAllowOverwriteWithBackupCommand,
				_saveCommandAllowOverwriteWithBackupTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, SaveDontAllowOverwriteCommand, 
				_saveCommandDontAllowOverwriteTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, LoadCommand, 
				_loadCommandTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, DeleteCommand, 
				_deleteCommandTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, GetAllCodesCommand, 
				_getAllCodesCommandTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, GetAllResourcesCodesCommand, 
				_getAllResourcesCodesCommandTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, GetAllBackupCodesCommand, 
				_getAllBackupCodesCommandTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, LoadBackupDataCommand, 
				_loadBackupDataCommandTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, DeleteBackupDataCommand, 
				_deleteBackupDataCommandTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, CheckDataExistenceCommand, 
				_checkDataExistenceCommandTagName, MITEBEX_TypeSerializationMode.Content);

			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, CheckBackupDataExistenceCommand, 
				_checkBackupDataExistenceCommandTagName, MITEBEX_TypeSerializationMode.Content);
		}

		/// <summary>
		/// Calls the base serialization first and then appends this class's settings to the same
		/// parent node.
		/// </summary>
		public override void SerializeIntoXmlNode(XmlNode parentNode)
		{
			base.SerializeIntoXmlNode(parentNode);

			SerializeInfoIntoXmlNode(parentNode);
		}
		#endregion

		protected override MITEBEX_IAuthorizationManager GetAuthorizationManager()
		{
			return null;
		}


		public override IQueryable<MITEBEX_ICode> QueryKeys(Func<XmlNode, bool> predicate, MITEBEX_IIdentityProfile identity)
		{
			return null;
		}

		/// <summary>
		/// Runs the command text passed in fullSearchHandlerKey with the given parameters. Each row
		/// must carry the code in column 0 and XML in column 1. Rows with an empty code or null XML
		/// are skipped, so the result can have fewer entries than there were rows.
		/// </summary>
		protected override KeyValuePair<MITEBEX_ICode, XmlNode>[] ExecuteFindBySearchHandler(string searchHandlerKey,
			string fullSearchHandlerKey, IDictionary<String, Object> parameters, MITEBEX_IIdentityProfile identity)
		{
			IDbConnection connection = GetNewConnection();
			List<KeyValuePair<MITEBEX_ICode, XmlNode>> objects = 
				new List<KeyValuePair<MITEBEX_ICode, XmlNode>>();

			try
			{
				using (IDbCommand cmd = connection.CreateCommand(fullSearchHandlerKey))
				{
					cmd.AddParameters(parameters);
					connection.Open();

					using (SqlDataReader dataReader = (SqlDataReader)cmd.ExecuteReader())
					{
						while (dataReader.Read())
						{
							// Each row gets its own document, so every returned element belongs to
							// a separate XmlDocument.
							XmlDocument o = new XmlDocument();
							String code = dataReader.GetString(0);
							SqlXml sqlXml = dataReader.GetSqlXml(1);

							if (MITEBEX_Utils.HasReadableContent(code) && sqlXml != null && !sqlXml.IsNull && !Object.Equals(sqlXml, DBNull.Value))
							{
							    XmlReader xmlReader = sqlXml.CreateReader();
							    o.Load(xmlReader);
							    MITEBEX_ICode key = new MITEBEX_StringCode(code);
							    KeyValuePair<MITEBEX_ICode, XmlNode> pair = 
									new KeyValuePair<MITEBEX_ICode, XmlNode>(key, o.DocumentElement);

							    objects.Add(pair);
							}
						}
					}
				}
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}

			return objects.ToArray();
		}

		/// <summary>
		/// Runs the count command text with the given parameters and casts the scalar directly to
		/// int, so the command must return an Int32.
		/// </summary>
		protected override int ExecuteCountBySearchHandler(string countHandlerKey,string fullCountHandlerKey, 
			IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
		{
			IDbConnection connection = GetNewConnection();

			int count = 0;

			try
			{
				using (IDbCommand cmd = connection.CreateCommand(fullCountHandlerKey))
				{
					cmd.AddParameters(parameters);
				    connection.Open();
					count = (int)cmd.ExecuteScalar();
				}
			}
			finally
			{
				if (connection.State != ConnectionState.Closed)
					connection.Close();
			}

			return count;
		}

		/// <summary>
		/// Runs any command text. scriptType must name a CommandType member, such as "Text" or
		/// "StoredProcedure", and scriptMode selects the execute call. The result is the
		/// affected-row count, an open reader or the scalar value.
		/// </summary>
		public override Object ExecuteScript(String script, String scriptType, String scriptMode,
			IDictionary<String, Object> parameters, MITEBEX_IIdentityProfile identity)
		{
		    IDbConnection connection = GetNewConnection();
			bool keepOpen = false;

			try
			{
				using (IDbCommand cmd = connection.CreateCommand(script))
				{
					connection.Open();
					// Enum.Parse is case-sensitive and throws on an unknown name. This happens
					// after Open, and the finally block then closes the connection.
					cmd.CommandType = (CommandType)Enum.Parse(typeof(CommandType), scriptType);
					// Parameters are added only when the dictionary is non-null and non-empty.
					if (parameters != null && parameters.Count > 0)
						cmd.AddParameters(parameters);

					switch (scriptMode)
					{
						case "ExecuteNonQuery":
							return cmd.ExecuteNonQuery();
						case "ExecuteReader":
							// The caller reads the returned reader after this method ends, so the
							// connection has to stay open. CommandBehavior.CloseConnection closes
							// it when the reader is closed, which leaves closing the reader to the
							// caller.
							IDataReader reader = cmd.ExecuteReader(CommandBehavior.CloseConnection);
							keepOpen = true;
							return reader;
						case "ExecuteScalar":
							return cmd.ExecuteScalar();
						default:
							// An unknown mode throws after the connection is open; the finally
							// block still closes it.
							throw new MITEBEX_ArgumentException(5902345562, "Unsupported script mode: " + scriptMode, "scriptMode");
					}
				}
			}
			finally
			{
				// Skips the close only in reader mode, where the reader now owns the connection.
				if (!keepOpen && connection.State != ConnectionState.Closed)
					connection.Close();
			}
		}
	}
}
