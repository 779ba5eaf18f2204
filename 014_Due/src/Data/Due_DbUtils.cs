/*
 * Provides static helpers and extension methods for ADO.NET and Entity Framework data access
 * against SQL Server, OLE DB and entity connections. Connection strings are built from server,
 * database and credential values, or parsed back into them. GetNewConnection turns a string plus a
 * type alias, type name or Type into an unopened IDbConnection, which the Sql, OleDb and Entity
 * converters then clone or wrap. The execute helpers open a closed connection on demand and leave
 * it open, and most commands they create get DEFAULT_COMMAND_TIMEOUT. Other helpers build SQL
 * text, describe commands and connections for diagnostics, compare stored column values with new
 * text values, and retry saves inside transaction scopes, logging through one shared log4net
 * logger.
 */
using System.Data.SqlClient;
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Data.EntityClient;
using System.Data.Metadata.Edm;
using System.Data.Objects;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Globalization;
using System.Reflection;
using System.ServiceProcess;
using System.Text;
using System.Transactions;
using System.Collections.Generic;
using Due.Sys;
using Due.Utils;
using log4net;
namespace Due.Data
{
	/// <summary>
	/// Static holder for every helper below; the extension methods on IDbConnection, IDbCommand and
	/// IDbDataParameter become visible to any code importing Due.Data.
	/// </summary>
	public static class Due_DbUtils
	{
		/// <summary>
		/// Composite format for a SqlClient connection string: {0} server, {1} database, {2} user
		/// id, {3} password. Values are inserted verbatim, so a value containing a semicolon would
		/// split into extra keywords.
		/// </summary>
		public static string SqlConnectionStringPatternADONET
		{
			get
			{
				return "Data Source={0};Initial Catalog={1};User Id={2};Password={3}";
			}
		}
		/// <summary>
		/// Same SqlClient format without a catalog: {0} server, {1} user id, {2} password, so the
		/// login's default database is used.
		/// </summary>
		public static string SqlConnectionNoInitialCatalogStringPatternADONET
		{
			get
			{
				return "Data Source={0};User Id={1};Password={2}";
			}
		}
		/// <summary>
		/// OLE DB form of the SQL Server string, with the same four placeholders in the same order
		/// as SqlConnectionStringPatternADONET.
		/// </summary>
		public static string SqlConnectionStringPatternADO
		{
			get
			{
				return "Provider=SQLOLEDB;Data Source={0};Initial Catalog={1};User Id={2};Password={3};Persist Security Info=True";
			}
		}
		/// <summary>
		/// Builds a server-level connection string with no Initial Catalog through
		/// SqlConnectionStringBuilder, which quotes values as needed; a null argument becomes an
		/// empty value instead of throwing.
		/// </summary>
		public static string GetNewSqlConnectionString(string server, string uid, string pwd)
		{
			return new SqlConnectionStringBuilder
			{
				DataSource = server ?? string.Empty,
				UserID = uid ?? string.Empty,
				Password = pwd ?? string.Empty
			}.ConnectionString;
		}
		/// <summary>
		/// Same as the three-argument overload but also sets Initial Catalog; for ("srv01",
		/// "Sales", "u", "p") the builder emits Data Source, Initial Catalog, User ID and Password
		/// keywords in that order.
		/// </summary>
		public static string GetNewSqlConnectionString(string server, string dbName, string uid, string pwd)
		{
			return new SqlConnectionStringBuilder
			{
				DataSource = server ?? string.Empty,
				InitialCatalog = dbName ?? string.Empty,
				UserID = uid ?? string.Empty,
				Password = pwd ?? string.Empty
			}.ConnectionString;
		}
		/// <summary>
		/// Adds an optional connect timeout on top of the four-value string; a null timeout leaves
		/// the builder output untouched.
		/// </summary>
		public static string GetNewSqlConnectionString(string server, string dbName, string uid, string pwd, int? timeout)
		{
			string text = Due_DbUtils.GetNewSqlConnectionString(server, dbName, uid, pwd);
			if (timeout.HasValue)
			{
				// Plain concatenation after the builder output; with timeout 3 the result ends in
				// ";Connection Timeout=3", which the CheckConnection path relies on to fail fast.
				text = text + ";Connection Timeout=" + timeout;
			}
			return text;
		}
		/// <summary>
		/// The string is built first and GetNewConnection instantiates the type mapped to the
		/// SqlServer alias; the cast assumes that alias resolves to SqlConnection. The connection
		/// is returned unopened.
		/// </summary>
		public static SqlConnection GetNewSqlConnection(string server, string uid, string pwd)
		{
			return (SqlConnection)Due_DbUtils.GetNewConnection(Due_DbUtils.GetNewSqlConnectionString(server, uid, pwd), Due_DbConnectionTypeAliases.SqlServer);
		}
		public static SqlConnection GetNewSqlConnection(string server, string dbName, string uid, string pwd)
		{
			return (SqlConnection)Due_DbUtils.GetNewConnection(Due_DbUtils.GetNewSqlConnectionString(server, dbName, uid, pwd), Due_DbConnectionTypeAliases.SqlServer);
		}
		/// <summary>
		/// Variant used by CheckConnection: the int is wrapped as int? so the timeout overload
		/// appends the Connection Timeout keyword.
		/// </summary>
		public static SqlConnection GetNewSqlConnection(string server, string dbName, string uid, string pwd, int timeoutSeconds)
		{
			return (SqlConnection)Due_DbUtils.GetNewConnection(Due_DbUtils.GetNewSqlConnectionString(server, dbName, uid, pwd, new int?(timeoutSeconds)), Due_DbConnectionTypeAliases.SqlServer);
		}
		/// <summary>
		/// Adds the "DD_" prefix unless the name already starts with it in any letter case; "sales"
		/// becomes "DD_sales", while "dd_sales" is returned unchanged.
		/// </summary>
		public static string GetVelroVelDbName(string srcDbName)
		{
			string text = Due_StringUtils.ToString(srcDbName, string.Empty);
			if (!text.StartsWith("DD_", StringComparison.InvariantCultureIgnoreCase))
			{
				text = "DD_" + text;
			}
			return text;
		}
		/// <summary>
		/// Extension that yields a separate SqlConnection for the caller to own and dispose. SQL
		/// connections are cloned, an entity connection contributes a clone of its SQL store
		/// connection, and every other type throws InvalidOperationException; null input gives
		/// null.
		/// </summary>
		public static SqlConnection GetNewSqlConnection(this IDbConnection conn)
		{
			if (conn == null)
			{
				return null;
			}
			if (conn is SqlConnection)
			{
				// ICloneable.Clone on SqlConnection produces a new, closed connection with the
				// same connection string, so disposing it does not affect the source.
				return (SqlConnection)((ICloneable)conn).Clone();
			}
			if (conn is OleDbConnection)
			{
				throw new InvalidOperationException(string.Concat(new object[]
				{
					"Cannot convert a connection of type ",
					typeof(OleDbConnection),
					" into a connection of type ",
					typeof(SqlConnection)
				}));
			}
			// An entity connection is accepted only when its underlying store connection is a
			// SqlConnection; an OLE DB store throws.
			if (conn is EntityConnection)
			{
				EntityConnection entityConnection = (EntityConnection)conn;
				if (!(entityConnection.StoreConnection is SqlConnection))
				{
					throw new InvalidOperationException(string.Concat(new object[]
					{
						"Cannot convert a connection of type ",
						typeof(EntityConnection),
						" into a connection of type ",
						typeof(SqlConnection)
					}));
				}
				// After the type test above this cast always succeeds, so the null branch below is
				// not reached in practice.
				SqlConnection sqlConnection = entityConnection.StoreConnection as SqlConnection;
				if (sqlConnection != null)
				{
					return (SqlConnection)((ICloneable)sqlConnection).Clone();
				}
				return null;
			}
			else
			{
				// Any connection type other than SQL, OLE DB or entity (for example a custom
				// IDbConnection) cannot be converted.
				throw new InvalidOperationException(string.Concat(new object[]
				{
					"Cannot handle connection type ",
					conn.GetType(),
					" to ",
					typeof(SqlConnection)
				}));
			}
		}
		/// <summary>
		/// Splits a SqlClient connection string into its four main values, all defaulting to empty
		/// text when the keyword is missing. Returns false only for a null or blank string; a
		/// malformed string makes the builder constructor throw rather than return false.
		/// </summary>
		public static bool TryParseSqlConnectionString(string sqlConnectionString, out string server, out string dbName, out string username, out string password)
		{
			server = null;
			dbName = null;
			username = null;
			password = null;
			if (!Due_StringUtils.HasContent(sqlConnectionString))
			{
				return false;
			}
			// The builder accepts keyword synonyms, so "Server" below also reads a value that was
			// written as "Data Source" or "Address".
			SqlConnectionStringBuilder sqlConnectionStringBuilder = new SqlConnectionStringBuilder(sqlConnectionString);
			// Outputs are set to null before the content check so callers get defined values even
			// when false is returned.
			server = Due_StringUtils.ToString(sqlConnectionStringBuilder["Server"], string.Empty);
			dbName = Due_StringUtils.ToString(sqlConnectionStringBuilder["Initial Catalog"], string.Empty);
			username = Due_StringUtils.ToString(sqlConnectionStringBuilder["User ID"], string.Empty);
			password = Due_StringUtils.ToString(sqlConnectionStringBuilder["Password"], string.Empty);
			return true;
		}
		/// <summary>
		/// OLE DB counterpart of TryParseSqlConnectionString; for an Access string the Data Source
		/// value is the database file path, which GetDbName then reports as the database name.
		/// </summary>
		public static bool TryParseOleDbConnectionString(string oleDbConnectionString, out string provider, out string dataSource, out string username, out string password)
		{
			provider = null;
			dataSource = null;
			username = null;
			password = null;
			if (!Due_StringUtils.HasContent(oleDbConnectionString))
			{
				return false;
			}
			OleDbConnectionStringBuilder oleDbConnectionStringBuilder = new OleDbConnectionStringBuilder(oleDbConnectionString);
			provider = Due_StringUtils.ToString(oleDbConnectionStringBuilder["Provider"], string.Empty);
			dataSource = Due_StringUtils.ToString(oleDbConnectionStringBuilder["Data Source"], string.Empty);
			username = Due_StringUtils.ToString(oleDbConnectionStringBuilder["User ID"], string.Empty);
			password = Due_StringUtils.ToString(oleDbConnectionStringBuilder["Password"], string.Empty);
			return true;
		}
		/// <summary>
		/// Access pattern with credentials: {0} data source, {1} user id, {2} password, built by
		/// extending the anonymous pattern below.
		/// </summary>
		public static string AccessConnectionStringPatternADO
		{
			get
			{
				return Due_DbUtils.AccessConnectionStringPatternADOAnonymous + ";User Id={1};Password={2}";
			}
		}
		/// <summary>
		/// Access pattern with only {0} for the data source, prefixed with AccessDefaultProvider.
		/// </summary>
		public static string AccessConnectionStringPatternADOAnonymous
		{
			get
			{
				return "Provider=" + Due_DbUtils.AccessDefaultProvider + ";Data Source={0}";
			}
		}
		public static string AccessConnectionStringPatternADONET
		{
			get
			{
				return "Provider=" + Due_DbUtils.AccessDefaultProvider + ";Data Source={0};User Id={1};Password={2}";
			}
		}
		public static string AccessDefaultProvider
		{
			get
			{
				return "Microsoft.Jet.OLEDB.4.0";
			}
		}
		/// <summary>
		/// Fully explicit OLE DB pattern: {0} provider, {1} data source, {2} user id, {3} password;
		/// GetOleDbConnectionString fills it.
		/// </summary>
		public static string AccessFullConnectionStringPatternADONET
		{
			get
			{
				return "Provider={0};Data Source={1};User Id={2};Password={3}";
			}
		}
		/// <summary>
		/// OLE DB counterpart of GetNewSqlConnection: an OleDbConnection is cloned, SQL and unknown
		/// types throw, and null gives null.
		/// </summary>
		public static OleDbConnection GetNewOleDbConnection(IDbConnection conn)
		{
			if (conn == null)
			{
				return null;
			}
			if (conn is OleDbConnection)
			{
				return (OleDbConnection)((ICloneable)conn).Clone();
			}
			if (conn is SqlConnection)
			{
				throw new InvalidOperationException(string.Concat(new object[]
				{
					"Cannot convert a connection of type ",
					typeof(SqlConnection),
					" into a connection of type ",
					typeof(OleDbConnection)
				}));
			}
			// Unlike the SQL converter, this branch returns the entity connection's own store
			// connection, not a clone, so closing or disposing the result also affects the entity
			// connection.
			if (conn is EntityConnection)
			{
				EntityConnection entityConnection = (EntityConnection)conn;
				if (!(entityConnection.StoreConnection is OleDbConnection))
				{
					throw new InvalidOperationException(string.Concat(new object[]
					{
						"Cannot convert a connection of type ",
						typeof(EntityConnection),
						" into a connection of type ",
						typeof(OleDbConnection)
					}));
				}
				return (OleDbConnection)entityConnection.StoreConnection;
			}
			else
			{
				throw new InvalidOperationException(string.Concat(new object[]
				{
					"Cannot handle connection type conversion from ",
					conn.GetType(),
					" to ",
					typeof(OleDbConnection)
				}));
			}
		}
		/// <summary>
		/// Fills AccessFullConnectionStringPatternADONET in argument order; ("P", "c:\\db.mdb",
		/// "u", "p") yields "Provider=P;Data Source=c:\\db.mdb;User Id=u;Password=p".
		/// </summary>
		public static string GetOleDbConnectionString(string provider, string dataSource, string username, string password)
		{
			return string.Format(Due_DbUtils.AccessFullConnectionStringPatternADONET, new object[]
			{
				provider,
				dataSource,
				username,
				password
			});
		}
		/// <summary>
		/// Entity connection string pattern: {4} is the model name and is repeated for the csdl,
		/// ssdl and msl resources, while {0} to {3} fill the nested SqlClient string.
		/// MultipleActiveResultSets is always switched on.
		/// </summary>
		public static string EntityConnectionStringPattern
		{
			get
			{
				return "metadata=res://*/{4}.csdl|res://*/{4}.ssdl|res://*/{4}.msl;provider=System.Data.SqlClient;provider connection string=\"Data Source={0};Initial Catalog={1};Persist Security Info=True;User ID={2};Password={3};MultipleActiveResultSets=True\"";
			}
		}
		public static string GetEntityConnectionString(string server, string databaseName, string username, string password, string modelName)
		{
			return string.Format(Due_DbUtils.EntityConnectionStringPattern, new object[]
			{
				server,
				databaseName,
				username,
				password,
				modelName
			});
		}
		/// <summary>
		/// Produces an EntityConnection from an existing connection. entityContainerType is read
		/// only when a SqlConnection is supplied, to find the assembly holding the model resources;
		/// null conn gives null.
		/// </summary>
		public static EntityConnection GetNewEntityConnection(Type entityContainerType, IDbConnection conn)
		{
			if (conn == null)
			{
				return null;
			}
			if (conn is EntityConnection)
			{
				// A new entity connection is built from the same string, so the source connection
				// and its open state are left alone.
				return new EntityConnection(conn.ConnectionString);
			}
			if (conn is SqlConnection)
			{
				Assembly assembly = entityContainerType.Assembly;
				MetadataWorkspace metadataWorkspace = new MetadataWorkspace(new string[]
				{
					"res://*/"
				}, new Assembly[]
				{
					assembly
				});
				// The passed SqlConnection itself, not a copy, becomes the store connection, so
				// the caller must keep it alive for as long as the entity connection is used.
				return new EntityConnection(metadataWorkspace, (SqlConnection)conn);
			}
			if (conn is OleDbConnection)
			{
				throw new InvalidOperationException(string.Concat(new object[]
				{
					"Cannot convert a connection of type ",
					typeof(OleDbConnection),
					" into a connection of type ",
					typeof(EntityConnection)
				}));
			}
			throw new InvalidOperationException(string.Concat(new object[]
			{
				"Cannot handle connection type conversion from ",
				conn.GetType(),
				" to ",
				typeof(EntityConnection)
			}));
		}
		public static bool TryParseEntityConnectionString(string entityConnectionString, out string server, out string dbName, out string username, out string password, out string modelName)
		{
			modelName = null;
			server = null;
			dbName = null;
			username = null;
			password = null;
			if (!Due_StringUtils.HasContent(entityConnectionString))
			{
				return false;
			}
			// The builder is created first so a badly formed entity string throws here before any
			// substring work.
			EntityConnectionStringBuilder entityConnectionStringBuilder = new EntityConnectionStringBuilder(entityConnectionString);
			string metadataPrefix = "res://*/";
			// Plain IndexOf finds the first occurrence only, so the model name is read from the
			// first metadata entry.
			int prefixIndex = entityConnectionString.IndexOf(metadataPrefix);
			int csdlIndex = entityConnectionString.IndexOf(".csdl");
			if (prefixIndex >= 0 && csdlIndex >= 0 && prefixIndex < csdlIndex)
			{
				modelName = entityConnectionString.Substring(prefixIndex + metadataPrefix.Length, csdlIndex - prefixIndex - metadataPrefix.Length);
			}
			// An empty provider connection string returns false, although modelName may already
			// have been filled.
			return Due_DbUtils.TryParseSqlConnectionString(entityConnectionStringBuilder.ProviderConnectionString, out server, out dbName, out username, out password);
		}
		public static string EntityDefaultDataModelName
		{
			get
			{
				return "MainDataModel";
			}
		}
		/// <summary>
		/// Creates a scope that joins an ambient transaction if one exists (Required) and otherwise
		/// starts a ReadCommitted one; the timeout is set to the largest TimeSpan the options
		/// accept.
		/// </summary>
		public static TransactionScope CreateTransactionScope()
		{
			TransactionOptions transactionOptions = default(TransactionOptions);
			transactionOptions.IsolationLevel = System.Transactions.IsolationLevel.ReadCommitted;
			transactionOptions.Timeout = TimeSpan.MaxValue;
			return new TransactionScope(TransactionScopeOption.Required, transactionOptions);
		}
		/// <summary>
		/// Retries saving an ObjectContext in two phases. Phase one repeats commandsHandler then
		/// SaveChanges until one attempt succeeds or maxAttempts is used up; phase two repeats
		/// AcceptAllChanges the same way. onErrorHandler runs after every failed attempt in either
		/// phase, and the last exception is rethrown when a phase runs out of attempts.
		/// </summary>
		public static void TrySaveChanges(ObjectContext context, int maxAttempts, Action commandsHandler, Action onErrorHandler, SaveOptions saveOptions)
		{
			if (context == null)
			{
				throw new ArgumentNullException("context", "Cannot save changes to a null context");
			}
			if (maxAttempts < 1)
			{
				throw new ArgumentException("Cannot save changes without a valid number of max attempts", "maxAttempts");
			}
			// The same counter is reset and reused for the accept phase, so each phase gets the
			// full maxAttempts budget.
			int attempt = 0;
			Exception ex = null;
			bool saved = false;
			// With maxAttempts 3, failures on attempts 1 and 2 and success on 3 reach the break
			// below with saved true; three failures leave saved false and ex holding the third
			// error.
			while (attempt < maxAttempts)
			{
				try
				{
					attempt++;
					if (commandsHandler != null)
					{
						commandsHandler();
					}
					if (context == null)
					{
						throw new ArgumentNullException("context", "Cannot save changes, since the context is now null");
					}
					context.SaveChanges(saveOptions);
					saved = true;
					Due_DbUtils._log.Info("TrySaveChanges: OK");
				}
				catch (Exception saveException)
				{
					// onErrorHandler runs before the next attempt, so it can reset state that
					// commandsHandler will rebuild on the retry.
					if (onErrorHandler != null)
					{
						onErrorHandler();
					}
					ex = saveException;
					Due_DbUtils._log.Error("TrySaveChanges (SaveChanges): ", saveException);
					continue;
				}
				// Reached only after a successful SaveChanges, since failures continue the loop.
				break;
			}
			// Accepting changes is attempted only after a successful save, so a failed save never
			// marks entities unchanged.
			if (saved)
			{
				attempt = 0;
				while (attempt < maxAttempts)
				{
					try
					{
						attempt++;
						Due_DbUtils._log.Info("TrySaveChanges: Accepting changes");
						if (context == null)
						{
							throw new ArgumentNullException("context", "Cannot accept changes, since the context is now null");
						}
						context.AcceptAllChanges();
						Due_DbUtils._log.Info("TrySaveChanges: Changes accepted");
					}
					catch (Exception acceptException)
					{
						if (onErrorHandler != null)
						{
							onErrorHandler();
						}
						ex = acceptException;
						Due_DbUtils._log.Error("TrySaveChanges (AcceptAllChanges): ", acceptException);
						continue;
					}
					// A successful AcceptAllChanges is the only normal exit; exhausting the accept
					// attempts falls through to the final throw.
					return;
				}
			}
			// Reached when either phase ran out of attempts; ex then holds the exception from the
			// last failed attempt of that phase.
			Due_DbUtils._log.Info("TrySaveChanges: Failed and cannot repeat");
			throw ex;
		}
		/// <summary>
		/// Runs commandsHandler inside a fresh transaction scope per attempt, retrying up to
		/// retries times only when the exception's type is exactly UpdateException. After success,
		/// the context's changes are accepted outside the scope.
		/// </summary>
		public static void ExecuteTransactionalCommands(ObjectContext context, int retries, Action commandsHandler)
		{
			if (context == null)
			{
				throw new ArgumentNullException("context", "Cannot execute transactional commands without a valid context");
			}
			if (retries <= 0)
			{
				throw new ArgumentException("Retries must be >= 1", "retries");
			}
			if (commandsHandler == null)
			{
				throw new ArgumentNullException("commandsHandler", "Cannot execute a null commands handler");
			}
			bool flag = false;
			// With retries 3 and an UpdateException on each attempt, the loop ends with flag false
			// and the final "could not be completed in 3 tries" exception is thrown.
			for (int i = 0; i < retries; i++)
			{
				// Disposing a scope that was not completed rolls its work back, so each retry
				// starts from a clean transaction.
				using (TransactionScope transactionScope = Due_DbUtils.CreateTransactionScope())
				{
					try
					{
						if (commandsHandler != null)
						{
							commandsHandler();
						}
						// Complete is reached only when the handler returned normally; the scope
						// commits when disposed at the end of the using block.
						transactionScope.Complete();
						flag = true;
						break;
					}
					catch (Exception ex)
					{
						// The comparison is on the exact runtime type, so subclasses of
						// UpdateException such as OptimisticConcurrencyException are not retried
						// and are wrapped like any other error.
						if (ex.GetType() != typeof(UpdateException))
						{
							throw new InvalidOperationException("An error occured. The operation cannot be retried." + ex.Message, ex);
						}
					}
				}
			}
			// AcceptAllChanges runs after the scope is disposed, so the context is marked
			// unchanged only once the transaction has committed.
			if (flag)
			{
				context.AcceptAllChanges();
				return;
			}
			throw new InvalidOperationException("The operation could not be completed in " + retries + " tries.");
		}
		/// <summary>
		/// Creates a connection only to learn which concrete type the connectionTypeStr resolves
		/// to, then returns the matching provider built from the same string. Types are compared
		/// exactly, so subclasses or other connection types return null.
		/// </summary>
		public static Due_IDbConnectionProvider GetNewConnectionProvider(string connectionString, string connTypeStr)
		{
			IDbConnection newConnection = Due_DbUtils.GetNewConnection(connectionString, connTypeStr);
			if (newConnection.GetType() == typeof(SqlConnection))
			{
				return new Due_SqlConnectionProvider(connectionString);
			}
			if (newConnection.GetType() == typeof(OleDbConnection))
			{
				return new Due_OleDbConnectionProvider(connectionString);
			}
			if (newConnection.GetType() == typeof(EntityConnection))
			{
				return new Due_EFConnectionProvider(connectionString);
			}
			return null;
		}
		/// <summary>
		/// Extension giving "server\\database" for DbConnection instances and just the database
		/// name otherwise; for DataSource "srv01" and database "Sales" the result is
		/// "srv01\\Sales".
		/// </summary>
		public static string GetFullDbName(this IDbConnection conn)
		{
			if (conn == null)
			{
				return null;
			}
			string text = string.Empty;
			if (conn is DbConnection)
			{
				text = text + ((DbConnection)conn).DataSource + "\\";
			}
			return text + conn.GetDbName();
		}
		/// <summary>
		/// Reads the database name from the connection string rather than from a live session, so
		/// it works on closed connections. Unused parse outputs share one throwaway variable.
		/// </summary>
		public static string GetDbName(this IDbConnection conn)
		{
			if (conn == null)
			{
				return null;
			}
			// For entity connections the name comes from the Initial Catalog of the nested
			// provider string.
			if (conn is EntityConnection)
			{
				string text;
				string result;
				Due_DbUtils.TryParseEntityConnectionString(conn.ConnectionString, out text, out result, out text, out text, out text);
				return result;
			}
			if (conn is SqlConnection)
			{
				string text2;
				string result2;
				Due_DbUtils.TryParseSqlConnectionString(conn.ConnectionString, out text2, out result2, out text2, out text2);
				return result2;
			}
			// Types other than entity, SQL and OLE DB fall back to IDbConnection.Database; an OLE
			// DB connection reports its Data Source value.
			if (!(conn is OleDbConnection))
			{
				return conn.Database;
			}
			string text3;
			string result3;
			Due_DbUtils.TryParseOleDbConnectionString(conn.ConnectionString, out text3, out result3, out text3, out text3);
			return result3;
		}
		/// <summary>
		/// Runs a query and flattens every row into "column=value; " pairs followed by
		/// Due_StringUtils.ReturnNewLine. A row with Id 5 and Name Bob gives "Id=5; Name=Bob; "
		/// plus the line break.
		/// </summary>
		public static string CommandToString(string command, SqlConnection conn)
		{
			StringBuilder stringBuilder = new StringBuilder();
			using (SqlCommand sqlCommand = new SqlCommand(command, conn))
			{
				// Opens the connection if needed and does not close it afterwards, so the caller
				// keeps ownership of its state.
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				using (SqlDataReader sqlDataReader = sqlCommand.ExecuteReader())
				{
					while (sqlDataReader.Read())
					{
						for (int i = 0; i < sqlDataReader.FieldCount; i++)
						{
							string name = sqlDataReader.GetName(i);
							stringBuilder.Append(name);
							stringBuilder.Append("=");
							// Line breaks inside values are removed so each result row stays on
							// one line of the output.
							stringBuilder.Append(Due_StringUtils.ToString(sqlDataReader, name, string.Empty).Replace(Due_StringUtils.ReturnNewLine, string.Empty));
							stringBuilder.Append("; ");
						}
						stringBuilder.Append(Due_StringUtils.ReturnNewLine);
					}
				}
			}
			return stringBuilder.ToString();
		}
		/// <summary>
		/// Extension that writes one "Name = value" line per readable property, first the common
		/// IDbConnection ones and then those of the concrete SQL, OLE DB or entity type. Every
		/// getter sits in its own try block so a property that throws, such as ServerVersion on a
		/// closed connection, only omits its line.
		/// </summary>
		public static string DescribeConnection(this IDbConnection conn)
		{
			if (conn == null)
			{
				return "Connection is null";
			}
			StringBuilder stringBuilder = new StringBuilder();
			try
			{
				stringBuilder.Append(string.Format("Type = {0}\r\n", conn.GetType().AssemblyQualifiedName));
			}
			catch
			{
			}
			try
			{
				stringBuilder.Append(string.Format("ConnectionTimeout = {0}\r\n", conn.ConnectionTimeout));
			}
			catch
			{
			}
			try
			{
				stringBuilder.Append(string.Format("Database = {0}\r\n", conn.Database));
			}
			catch
			{
			}
			try
			{
				stringBuilder.Append(string.Format("State = {0}\r\n", conn.State));
			}
			catch
			{
			}
			if (conn is SqlConnection)
			{
				SqlConnection sqlConnection = conn as SqlConnection;
				try
				{
					stringBuilder.Append(string.Format("DataSource = {0}\r\n", sqlConnection.DataSource));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("PacketSize = {0}\r\n", sqlConnection.PacketSize));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("ServerVersion = {0}\r\n", sqlConnection.ServerVersion));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("Site = {0}\r\n", sqlConnection.Site));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("StatisticsEnabled = {0}\r\n", sqlConnection.StatisticsEnabled));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("WorkstationId = {0}\r\n", sqlConnection.WorkstationId));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("FireInfoMessageEventOnUserErrors = {0}\r\n", sqlConnection.FireInfoMessageEventOnUserErrors));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("Container = {0}\r\n", sqlConnection.Container));
				}
				catch
				{
				}
				return stringBuilder.ToString();
			}
			if (conn is OleDbConnection)
			{
				OleDbConnection oleDbConnection = conn as OleDbConnection;
				try
				{
					stringBuilder.Append(string.Format("DataSource = {0}\r\n", oleDbConnection.DataSource));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("Provider = {0}\r\n", oleDbConnection.Provider));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("ServerVersion = {0}\r\n", oleDbConnection.ServerVersion));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("Site = {0}\r\n", oleDbConnection.Site));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("Container = {0}\r\n", oleDbConnection.Container));
				}
				catch
				{
				}
				return stringBuilder.ToString();
			}
			if (conn is EntityConnection)
			{
				EntityConnection entityConnection = conn as EntityConnection;
				try
				{
					stringBuilder.Append(string.Format("DataSource = {0}\r\n", entityConnection.DataSource));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("ServerVersion = {0}\r\n", entityConnection.ServerVersion));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("Site = {0}\r\n", entityConnection.Site));
				}
				catch
				{
				}
				try
				{
					stringBuilder.Append(string.Format("Container = {0}\r\n", entityConnection.Container));
				}
				catch
				{
				}
				try
				{
					if (entityConnection.StoreConnection != null)
					{
						// The store connection is described recursively and wrapped in braces so
						// its lines stay apart from the entity connection's own.
						stringBuilder.Append(string.Format("Store Connection = {{\r\n{0}\r\n}}", entityConnection.StoreConnection.DescribeConnection()));
					}
				}
				catch
				{
				}
				return stringBuilder.ToString();
			}
			// Any other connection type gets only the four common lines.
			return stringBuilder.ToString();
		}
		/// <summary>
		/// Adds one diagnostic entry for a connection: Succeeded when CheckConnection passes,
		/// otherwise Failed with the exception text appended to the description.
		/// </summary>
		public static void AppendConnectionDiagnostics(Due_DiagnosysDescriptorsList list, Due_BaseManager manager, string diagnosticKey, IDbConnection conn)
		{
			// The description is taken before checking so both outcomes carry it, and
			// DescribeConnection itself does not throw on failing getters.
			string message = Due_DbUtils.DescribeConnection(conn);
			try
			{
				Due_DbUtils.CheckConnection(conn);
				list.Add(new Due_DiagnosysDescriptor(manager, diagnosticKey, message, Due_DiagnosysResult.Succeeded));
			}
			catch (Exception ex)
			{
				list.Add(new Due_DiagnosysDescriptor(manager, diagnosticKey, message + Due_StringUtils.ReturnNewLine + ex.ToString(), Due_DiagnosysResult.Failed));
			}
		}
		public static string GetLikeFilter(string[] fields, string fieldFunction, string paramName, string paramFunction, string op)
		{
			string filter = "";
			for (int i = 0; i < fields.Length; i++)
			{
				string field = fields[i];
				if (!string.IsNullOrEmpty(fieldFunction))
				{
					filter = string.Concat(new string[]
					{
						filter,
						fieldFunction,
						"(",
						field,
						")"
					});
				}
				else
				{
					filter += field;
				}
				// The parameter is wrapped in '%' on both sides by string concatenation in SQL, so
				// the match is a contains test.
				filter += " like '%'+";
				if (!string.IsNullOrEmpty(paramFunction))
				{
					filter = string.Concat(new string[]
					{
						filter,
						paramFunction,
						"(",
						paramName,
						")"
					});
				}
				else
				{
					filter += paramName;
				}
				filter += "+'%'";
				// The operator goes only between fields, never after the last one.
				if (i < fields.Length - 1)
				{
					filter += " " + op + " ";
				}
			}
			return filter;
		}
		/// <summary>
		/// Case-insensitive variant that lowers both the column and the parameter and accepts a
		/// match in any field.
		/// </summary>
		public static string GetFuzzyLikeFilter(string[] fields, string paramName)
		{
			return Due_DbUtils.GetLikeFilter(fields, "lower", paramName, "lower", "OR");
		}
		/// <summary>
		/// Resolves the connection type from the Due_ConnectionTypeAttribute on the enum member,
		/// then delegates; the string check here only gives a message that names the alias.
		/// </summary>
		public static IDbConnection GetNewConnection(string connectionString, Due_DbConnectionTypeAliases connectionType)
		{
			if (!Due_StringUtils.HasContent(connectionString))
			{
				throw new ArgumentException("Cannot use a null or empty connection string of type " + connectionType, "connectionString");
			}
			// The attribute must be present on the enum member; its ConnectionType selects which
			// GetNewConnection overload runs next.
			FieldInfo enumField = Due_ReflectionUtils.GetEnumField(connectionType);
			Due_ConnectionTypeAttribute attribute = Due_ReflectionUtils.GetAttribute<Due_ConnectionTypeAttribute>(enumField);
			return Due_DbUtils.GetNewConnection(connectionString, attribute.ConnectionType);
		}
		/// <summary>
		/// Resolves a type name to a Type through Due_ReflectionUtils.GetType and delegates; a name
		/// that cannot be resolved gives ArgumentException.
		/// </summary>
		public static IDbConnection GetNewConnection(string connectionString, string connectionType)
		{
			if (!Due_StringUtils.HasContent(connectionString))
			{
				throw new ArgumentException("Cannot use a null or empty connection string of type " + connectionType, "connectionString");
			}
			if (!Due_StringUtils.HasContent(connectionType))
			{
				throw new ArgumentException("Cannot use a null or empty connection type fullname", "connectionType");
			}
			Type type = Due_ReflectionUtils.GetType(connectionType, true, true, true, true, false);
			if (type == null)
			{
				throw new ArgumentException("Cannot resolve the connection type '" + connectionType + "'", "connectionType");
			}
			return Due_DbUtils.GetNewConnection(connectionString, type);
		}
		/// <summary>
		/// Instantiates connType through its public parameterless constructor and assigns the
		/// string; the connection is not opened, and a type that is not an IDbConnection fails at
		/// the cast.
		/// </summary>
		public static IDbConnection GetNewConnection(string connectionString, Type connType)
		{
			if (!Due_StringUtils.HasContent(connectionString))
			{
				throw new ArgumentException("Cannot use a null or empty connection string", "connectionString");
			}
			IDbConnection dbConnection = (IDbConnection)Activator.CreateInstance(connType);
			dbConnection.ConnectionString = connectionString;
			return dbConnection;
		}
		/// <summary>
		/// Server-level check without a catalog: any exception while building or checking ends as
		/// false and is logged only when debug logging is on.
		/// </summary>
		public static bool CheckConnectionSafe(string server, string uid, string pwd)
		{
			try
			{
				SqlConnection newSqlConnection = Due_DbUtils.GetNewSqlConnection(server, uid, pwd);
				return Due_DbUtils.CheckConnectionSafe(newSqlConnection);
			}
			catch (Exception ex)
			{
				if (Due_DbUtils._log.IsDebugEnabled)
				{
					Due_DbUtils._log.Debug("CheckConnectionSafe:" + ex, ex);
				}
			}
			return false;
		}
		/// <summary>
		/// Reports whether the named database exists on the server, returning false on any error
		/// instead of throwing.
		/// </summary>
		public static bool CheckConnectionToDatabaseSafe(string server, string uid, string pwd, string database)
		{
			try
			{
				using (SqlConnection newSqlConnection = Due_DbUtils.GetNewSqlConnection(server, uid, pwd))
				{
					// DB_ID returns NULL for an unknown database name, which maps to false below;
					// the name travels as a parameter rather than in the SQL text.
					using (SqlCommand sqlCommand = new SqlCommand("SELECT DB_ID(@database)", newSqlConnection))
					{
						sqlCommand.Parameters.Add(new SqlParameter("@database", database));
						newSqlConnection.Open();
						object obj = sqlCommand.ExecuteScalar();
						if (obj == null || obj == DBNull.Value)
						{
							return false;
						}
						return true;
					}
				}
			}
			catch (Exception ex)
			{
				if (Due_DbUtils._log.IsDebugEnabled)
				{
					Due_DbUtils._log.Debug("CheckConnectionToDatabaseSafe: " + ex, ex);
				}
			}
			return false;
		}
		/// <summary>
		/// Non-throwing wrapper around CheckConnection: null, a non-SQL connection or any failure
		/// yields false.
		/// </summary>
		public static bool CheckConnectionSafe(IDbConnection conn)
		{
			if (conn == null)
			{
				return false;
			}
			try
			{
				Due_DbUtils.CheckConnection(conn);
				return true;
			}
			catch (Exception ex)
			{
				if (Due_DbUtils._log.IsDebugEnabled)
				{
					Due_DbUtils._log.Debug("CheckConnectionSafe:" + ex, ex);
				}
			}
			return false;
		}
		/// <summary>
		/// Verifies reachability without touching the caller's connection. The source is converted
		/// to a SqlConnection, parsed, and rebuilt with a 3 second connect timeout. The fresh
		/// connection is opened and closed, then a sys.tables query runs when a database is named.
		/// Non-SQL connections throw InvalidOperationException from the conversion step.
		/// </summary>
		public static void CheckConnection(IDbConnection srcConn)
		{
			if (srcConn == null)
			{
				throw new ArgumentNullException("srcConn", "Cannot check a null connection");
			}
			// The converted copy serves only as a source of connection string values and is
			// disposed at the end of the block.
			using (SqlConnection newSqlConnection = Due_DbUtils.GetNewSqlConnection(srcConn))
			{
				string server;
				string dbName;
				string username;
				string password;
				if (!Due_DbUtils.TryParseSqlConnectionString(newSqlConnection.ConnectionString, out server, out dbName, out username, out password))
				{
					throw new InvalidOperationException("CheckConnection: cannot parse connection string");
				}
				// Rebuilding from parsed values is what lets DEFAULT_CONNECTION_TIMEOUT_FOR_CHECK
				// replace whatever timeout the source string had.
				using (SqlConnection sqlConnection = Due_DbUtils.GetNewSqlConnection(server, dbName, username, password, Due_DbUtils.DEFAULT_CONNECTION_TIMEOUT_FOR_CHECK))
				{
					if (sqlConnection.State != System.Data.ConnectionState.Open)
					{
						sqlConnection.Open();
					}
					// The state is captured before Close so the open result can be tested after
					// the connection is released.
					bool flag = sqlConnection.State == System.Data.ConnectionState.Open;
					sqlConnection.Close();
					if (!flag)
					{
						throw new InvalidOperationException("Unable to open connection");
					}
					IDbCommand dbCommand = sqlConnection.CreateCommand();
					if (dbCommand == null)
					{
						throw new InvalidOperationException("Unable to create a new command");
					}
					// Without a catalog there is nothing database-specific to query, so only the
					// open test applies.
					if (Due_StringUtils.HasContent(sqlConnection.Database))
					{
						dbCommand.CommandText = "select * from sys.tables";
						dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
						dbCommand.CommandType = CommandType.Text;
						if (sqlConnection.State != System.Data.ConnectionState.Open)
						{
							sqlConnection.Open();
						}
						IDataReader dataReader = dbCommand.ExecuteReader();
						sqlConnection.Close();
						if (dataReader == null)
						{
							throw new InvalidOperationException("Unable to execute a test query");
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a connection from a type name and checks it; a null or blank string or type name
		/// throws ArgumentException before any network work.
		/// </summary>
		public static void CheckConnection(string connectionString, string connectionType)
		{
			IDbConnection newConnection = Due_DbUtils.GetNewConnection(connectionString, connectionType);
			Due_DbUtils.CheckConnection(newConnection);
		}
		/// <summary>
		/// Same as above but the type comes from the alias attribute.
		/// </summary>
		public static void CheckConnection(string connectionString, Due_DbConnectionTypeAliases connectionType)
		{
			IDbConnection newConnection = Due_DbUtils.GetNewConnection(connectionString, connectionType);
			Due_DbUtils.CheckConnection(newConnection);
		}
		/// <summary>
		/// Shorthand that uses default(T) as the fallback for a null or DBNull result.
		/// </summary>
		public static T ExecuteScalar<T>(string command, IDbConnection conn)
		{
			return ExecuteScalar<T>(command, conn, default(T));
		}
		/// <summary>
		/// Runs command as text and converts the first column of the first row to T. Null, DBNull
		/// or no rows give defaultValue. The connection is opened if closed and left open.
		/// </summary>
		public static T ExecuteScalar<T>(string command, IDbConnection conn, T defaultValue)
		{
			if (!Due_StringUtils.HasContent(command))
			{
				throw new ArgumentException("Cannot execute an empty or null command");
			}
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");
			}
			T obj;
			using (IDbCommand dbCommand = conn.CreateCommand())
			{
				dbCommand.CommandText = command;
				dbCommand.CommandType = CommandType.Text;
				dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				object value = dbCommand.ExecuteScalar();
				// ExecuteScalar returns null when there are no rows and DBNull for a NULL value;
				// both end in defaultValue.
				if (object.Equals(value, DBNull.Value) || value == null)
				{
					return defaultValue;
				}
				// Conversion uses the current culture (null provider); a scalar int 42 with T long
				// becomes 42L, and a value that cannot be converted throws.
				obj = (T)Convert.ChangeType(value, typeof(T), null);
			}
			if (object.Equals(obj, DBNull.Value) || obj == null)
			{
				return defaultValue;
			}
			return obj;
		}
		/// <summary>
		/// Same as the three-argument version but enlists the command in a transaction; unlike the
		/// ExecuteNonQuery overload, a null transaction is accepted here and just leaves the
		/// command without one.
		/// </summary>
		public static T ExecuteScalar<T>(string command, IDbConnection conn, IDbTransaction transaction, T defaultValue)
		{
			if (!Due_StringUtils.HasContent(command))
			{
				throw new ArgumentException("Cannot execute an empty or null command");
			}
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");
			}
			T obj;
			using (IDbCommand dbCommand = conn.CreateCommand())
			{
				dbCommand.CommandText = command;
				dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
				dbCommand.CommandType = CommandType.Text;
				dbCommand.Transaction = transaction;
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				object value = dbCommand.ExecuteScalar();
				if (object.Equals(value, DBNull.Value) || value == null)
				{
					return defaultValue;
				}
				obj = (T)Convert.ChangeType(value, typeof(T), null);
			}
			if (object.Equals(obj, DBNull.Value) || obj == null)
			{
				return defaultValue;
			}
			return obj;
		}
		/// <summary>
		/// Runs command text and returns the affected row count reported by the provider; the
		/// connection is opened if closed and left open.
		/// </summary>
		public static int ExecuteNonQuery(string command, IDbConnection conn)
		{
			if (!Due_StringUtils.HasContent(command))
			{
				throw new ArgumentException("Cannot execute an empty or null command");
			}
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");
			}
			int result;
			using (IDbCommand dbCommand = conn.CreateCommand())
			{
				dbCommand.CommandText = command;
				dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
				dbCommand.CommandType = CommandType.Text;
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				result = dbCommand.ExecuteNonQuery();
			}
			return result;
		}
		/// <summary>
		/// Transactional variant; the transaction is required and must belong to conn for the
		/// provider to accept it.
		/// </summary>
		public static int ExecuteNonQuery(string command, IDbConnection conn, IDbTransaction transaction)
		{
			if (!Due_StringUtils.HasContent(command))
			{
				throw new ArgumentException("Cannot execute an empty or null command");
			}
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");
			}
			if (transaction == null)
			{
				throw new ArgumentNullException("transaction", "Cannot execute a command with a null transaction");
			}
			int result;
			using (IDbCommand dbCommand = conn.CreateCommand())
			{
				dbCommand.CommandText = command;
				dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
				dbCommand.CommandType = CommandType.Text;
				dbCommand.Transaction = transaction;
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				result = dbCommand.ExecuteNonQuery();
			}
			return result;
		}
		/// <summary>
		/// Extension that runs text or a stored procedure with named values; the row count is
		/// discarded.
		/// </summary>
		public static void ExecuteNonQuery(this IDbConnection conn, string command, IDictionary<string, object> parameters, CommandType commandType)
		{
			if (!Due_StringUtils.HasContent(command))
			{
				throw new ArgumentException("Cannot execute an empty or null command");
			}
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");
			}
			using (IDbCommand dbCommand = conn.CreateCommand())
			{
				dbCommand.CommandText = command;
				dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
				dbCommand.CommandType = commandType;
				// Parameters are added before opening, each name gaining "@" and each type
				// inferred by GetDbType.
				Due_DbUtils.AddParameters(dbCommand, parameters);
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				dbCommand.ExecuteNonQuery();
			}
		}
		/// <summary>
		/// Transactional form of the parameter-dictionary overload; a null transaction throws
		/// before any command is created.
		/// </summary>
		public static void ExecuteNonQuery(this IDbConnection conn, string command, IDbTransaction transaction, IDictionary<string, object> parameters, CommandType commandType)
		{
			if (!Due_StringUtils.HasContent(command))
			{
				throw new ArgumentException("Cannot execute an empty or null command");
			}
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");
			}
			if (transaction == null)
			{
				throw new ArgumentNullException("transaction", "Cannot execute a command with a null transaction");
			}
			using (IDbCommand dbCommand = conn.CreateCommand())
			{
				dbCommand.CommandText = command;
				dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
				dbCommand.Transaction = transaction;
				dbCommand.CommandType = commandType;
				Due_DbUtils.AddParameters(dbCommand, parameters);
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				dbCommand.ExecuteNonQuery();
			}
		}
		/// <summary>
		/// Creates and attaches a parameter without a value, as for output parameters; the returned
		/// object lets the caller read or set the value later.
		/// </summary>
		public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, DbType type, ParameterDirection direction)
		{
			IDbDataParameter dbDataParameter = cmd.CreateParameter();
			dbDataParameter.DbType = type;
			dbDataParameter.Direction = direction;
			dbDataParameter.ParameterName = name;
			cmd.Parameters.Add(dbDataParameter);
			return dbDataParameter;
		}
		public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, DbType type, ParameterDirection direction, object value)
		{
			IDbDataParameter dbDataParameter = cmd.CreateParameter();
			dbDataParameter.DbType = type;
			dbDataParameter.Direction = direction;
			dbDataParameter.ParameterName = name;
			dbDataParameter.Value = value;
			cmd.Parameters.Add(dbDataParameter);
			return dbDataParameter;
		}
		/// <summary>
		/// Size and Precision variants feed provider length and numeric precision for types that
		/// need them, such as strings and decimals.
		/// </summary>
		public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, DbType type, ParameterDirection direction, int size, byte precision)
		{
			IDbDataParameter dbDataParameter = cmd.CreateParameter();
			dbDataParameter.DbType = type;
			dbDataParameter.Direction = direction;
			dbDataParameter.ParameterName = name;
			dbDataParameter.Size = size;
			dbDataParameter.Precision = precision;
			cmd.Parameters.Add(dbDataParameter);
			return dbDataParameter;
		}
		public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, DbType type, ParameterDirection direction, object value, int size, byte precision)
		{
			IDbDataParameter dbDataParameter = cmd.CreateParameter();
			dbDataParameter.DbType = type;
			dbDataParameter.Direction = direction;
			dbDataParameter.ParameterName = name;
			dbDataParameter.Value = value;
			dbDataParameter.Size = size;
			dbDataParameter.Precision = precision;
			cmd.Parameters.Add(dbDataParameter);
			return dbDataParameter;
		}
		public static void AddParameters(this IDbCommand cmd, IDictionary<string, object> parameters)
		{
			if (parameters == null || parameters.Count == 0)
			{
				return;
			}
			foreach (KeyValuePair<string, object> current in parameters)
			{
				string name = Due_DbUtils.GetSqlParameterName(current.Key);
				DbType type = Due_DbUtils.GetDbType(current.Value);
				// A null value is sent as DBNull, and GetDbType(null) gives String, so a null
				// entry becomes a String-typed NULL.
				object value = current.Value ?? DBNull.Value;
				cmd.AddParameter(name, type, ParameterDirection.Input, value);
			}
		}
		private static string GetSqlParameterName(string parameterName)
		{
			if (!Due_StringUtils.HasContent(parameterName))
			{
				throw new ArgumentException("Cannot get valid parameter name from an empty, blank or null string");
			}
			if (!parameterName.StartsWith("@"))
			{
				return "@" + parameterName;
			}
			return parameterName;
		}
		/// <summary>
		/// Maps a CLR value to a DbType, starting from String. Only DateTime, double, bool,
		/// decimal, float, int, short and long are recognised; anything else, null included, stays
		/// String.
		/// </summary>
		public static DbType GetDbType(object val)
		{
			DbType result = DbType.String;
			if (val is DateTime)
			{
				result = DbType.DateTime;
			}
			if (val is double)
			{
				result = DbType.Double;
			}
			if (val is bool)
			{
				result = DbType.Boolean;
			}
			if (val is decimal)
			{
				result = DbType.Decimal;
			}
			// A float value is reported as Decimal rather than Single.
			if (val is float)
			{
				result = DbType.Decimal;
			}
			if (val is int)
			{
				result = DbType.Int32;
			}
			if (val is short)
			{
				result = DbType.Int16;
			}
			if (val is long)
			{
				result = DbType.Int64;
			}
			return result;
		}
		/// <summary>
		/// Extension creating a command with text, type and the default timeout; the connection is
		/// not opened and the caller disposes the command.
		/// </summary>
		public static IDbCommand GetNewCommand(this IDbConnection conn, string commandText, CommandType commandType)
		{
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot generate a new command without a valid connection");
			}
			IDbCommand dbCommand = conn.CreateCommand();
			dbCommand.CommandText = commandText;
			dbCommand.CommandType = commandType;
			dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
			return dbCommand;
		}
		/// <summary>
		/// Input-direction shorthand for the generic overload below.
		/// </summary>
		public static IDbDataParameter AddParameter<T>(this IDbCommand command, string parameterName, T parameterValue, DbType dbType)
		{
			return command.AddParameter(parameterName, parameterValue, dbType, ParameterDirection.Input);
		}
		/// <summary>
		/// The explicit dbType is assigned after the value, so the given type is what the parameter
		/// ends up with.
		/// </summary>
		public static IDbDataParameter AddParameter<T>(this IDbCommand command, string parameterName, T parameterValue, DbType dbType, ParameterDirection direction)
		{
			IDbDataParameter dbDataParameter = command.CreateParameter();
			dbDataParameter.Value = parameterValue;
			dbDataParameter.ParameterName = parameterName;
			dbDataParameter.DbType = dbType;
			dbDataParameter.Direction = direction;
			command.Parameters.Add(dbDataParameter);
			return dbDataParameter;
		}
		public static string DescribeCommand(this IDbCommand command, bool addParametersNames)
		{
			if (command == null)
			{
				return null;
			}
			StringBuilder stringBuilder = new StringBuilder();
			stringBuilder.Append(command.CommandText);
			if (command.CommandType == CommandType.StoredProcedure)
			{
				stringBuilder.Append("(");
				if (command.Parameters != null && command.Parameters.Count > 0)
				{
					for (int i = 0; i < command.Parameters.Count; i++)
					{
						// IDataParameterCollection is an IList, so the cast gives indexed access;
						// entries that are not IDbDataParameter are skipped, though their
						// separator is still written.
						IDbDataParameter dbDataParameter = ((IList)command.Parameters)[i] as IDbDataParameter;
						if (dbDataParameter != null)
						{
							stringBuilder.Append(dbDataParameter.DescribeCommandParameter(addParametersNames));
						}
						if (i < command.Parameters.Count - 1)
						{
							stringBuilder.Append(", ");
						}
					}
				}
				stringBuilder.Append(")");
			}
			else if (command.Parameters != null && command.Parameters.Count > 0)
			{
				// Text commands list parameters one per line below the command text instead of
				// inline.
				stringBuilder.AppendLine();
				stringBuilder.AppendLine();
				stringBuilder.AppendLine("with parameters:");
				stringBuilder.AppendLine();
				IDataParameterCollection parameters = command.Parameters;
				Due_DbUtils.DescribeCommandParameters(parameters, stringBuilder, addParametersNames);
			}
			return stringBuilder.ToString();
		}
		/// <summary>
		/// Writes each parameter through DescribeCommandParameter, separated by line breaks with
		/// none after the last.
		/// </summary>
		public static void DescribeCommandParameters(IList parameters, StringBuilder sb, bool addParametersNames)
		{
			for (int i = 0; i < parameters.Count; i++)
			{
				IDbDataParameter p = parameters[i] as IDbDataParameter;
				sb.Append(p.DescribeCommandParameter(addParametersNames));
				if (i < parameters.Count - 1)
				{
					sb.Append(Due_StringUtils.ReturnNewLine);
				}
			}
		}
		public static void DescribeCommandParameters(IList parameters, StringBuilder sb, bool addParametersNames, List<string> includeOnlyColumnNames)
		{
			Due_DbUtils.DescribeCommandParameters(parameters, sb, addParametersNames, false, includeOnlyColumnNames);
		}
		/// <summary>
		/// Filtered listing: when includeOnlyColumnNames has entries, only parameters whose names,
		/// with every "@" removed, appear in it are written. The list lookup is case-sensitive.
		/// </summary>
		public static void DescribeCommandParameters(IList parameters, StringBuilder sb, bool addParametersNames, bool addParametersTypes, List<string> includeOnlyColumnNames)
		{
			for (int i = 0; i < parameters.Count; i++)
			{
				IDbDataParameter dbDataParameter = parameters[i] as IDbDataParameter;
				if (includeOnlyColumnNames == null || includeOnlyColumnNames.Count == 0 || includeOnlyColumnNames.Contains(dbDataParameter.ParameterName.Replace("@", string.Empty)))
				{
					sb.Append(dbDataParameter.DescribeCommandParameter(addParametersNames, addParametersTypes));
					if (i < parameters.Count - 1)
					{
						sb.Append(", " + Due_StringUtils.ReturnNewLine);
					}
				}
			}
		}
		/// <summary>
		/// Compares a new value given as text with the current column value in reader, returning a
		/// record of both values, the column, a message and Result. Nulls are settled first, then
		/// the SQL type picks the parse and the comparison; floating types use the given epsilons.
		/// Any exception is caught and reported in Message with Result false.
		/// </summary>
		public static Due_SimilarityComparision Compare(string newValue, SqlDbType sqlDbType, SqlDataReader reader, string columnName, float floatEpsilon, decimal decimalEpsilon, double doubleEpsilon)
		{
			int ordinal = reader.GetOrdinal(columnName);
			object value = reader.GetValue(ordinal);
			bool oldValueIsDBNull = reader.IsDBNull(ordinal);
			bool newValueIsDBNull = object.Equals(DBNull.Value, newValue);
			Due_SimilarityComparision due_SimilarityComparision = new Due_SimilarityComparision
			{
				NewValue = newValue,
				OldValue = value,
				Result = false,
				Target = columnName
			};
			try
			{
				// First null rule: a null new value against a non-null stored value is a mismatch.
				if (newValueIsDBNull || newValue == null)
				{
					if (value != null && !oldValueIsDBNull)
					{
						due_SimilarityComparision.Message = "New value IS null, but old value IS NOT null";
						return due_SimilarityComparision;
					}
				}
				// Second rule: a non-null new value against NULL in the column is a mismatch.
				if (newValue != null)
				{
					if (value == null || oldValueIsDBNull)
					{
						due_SimilarityComparision.Message = "New value IS NOT null, but old value IS null";
						return due_SimilarityComparision;
					}
				}
				// After the two checks above, reaching here with a null new value means both sides
				// are empty, which counts as equal.
				if (newValueIsDBNull || newValue == null)
				{
					if (value == null || oldValueIsDBNull)
					{
						due_SimilarityComparision.Result = true;
						due_SimilarityComparision.Message = "New value and old value are both null or DBNull";
						return due_SimilarityComparision;
					}
				}
				switch (sqlDbType)
				{
				case SqlDbType.SmallInt:
				{
					int? newInt16 = Due_MathUtils.ToInt16Nullable(newValue, null);
					int oldInt16 = reader.GetInt16(ordinal);
					// A new value that does not parse gives null and counts as different; "12"
					// against a stored 12 passes.
					if (newInt16.GetValueOrDefault() != oldInt16 || !newInt16.HasValue)
					{
						due_SimilarityComparision.Message = "Int16 values are different";
						return due_SimilarityComparision;
					}
					break;
				}
				case SqlDbType.Int:
				{
					int? newInt32 = Due_MathUtils.ToInt32Nullable(newValue, null);
					int oldInt32 = reader.GetInt32(ordinal);
					if (newInt32.GetValueOrDefault() != oldInt32 || !newInt32.HasValue)
					{
						due_SimilarityComparision.Message = "Int32 values are different";
						return due_SimilarityComparision;
					}
					break;
				}
				case SqlDbType.BigInt:
				{
					long? newInt64 = Due_MathUtils.ToInt64Nullable(newValue, null);
					long oldInt64 = reader.GetInt64(ordinal);
					if (newInt64.GetValueOrDefault() != oldInt64 || !newInt64.HasValue)
					{
						due_SimilarityComparision.Message = "Int64 values are different";
						return due_SimilarityComparision;
					}
					break;
				}
				case SqlDbType.Bit:
				{
					bool? newBoolean = Due_MathUtils.ToBoolNullable(newValue, null);
					bool oldBoolean = reader.GetBoolean(ordinal);
					if (newBoolean.GetValueOrDefault() != oldBoolean || !newBoolean.HasValue)
					{
						due_SimilarityComparision.Message = "Boolean values are different";
						return due_SimilarityComparision;
					}
					break;
				}
				// The three date types are compared for exact equality after
				// Due_DateUtils.FromSqlFormat parses the text.
				case SqlDbType.DateTime:
				case SqlDbType.Date:
				case SqlDbType.DateTime2:
					if (Due_DateUtils.FromSqlFormat(newValue) != reader.GetDateTime(ordinal))
					{
						due_SimilarityComparision.Message = "DateTime values are different";
						return due_SimilarityComparision;
					}
					break;
				case SqlDbType.Float:
				{
					// The epsilon used is stored on the result so callers can see what tolerance
					// applied.
					due_SimilarityComparision.Epsilon = doubleEpsilon;
					double oldDouble = reader.GetDouble(ordinal);
					// The text is parsed with the en-US culture, so "1.5" reads with a dot decimal
					// separator; text that does not parse throws and is reported by the catch
					// below.
					if (!Due_MathUtils.IsSimilar((double)Convert.ChangeType(newValue, typeof(double), Due_DbUtils.DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE), oldDouble, doubleEpsilon))
					{
						due_SimilarityComparision.Message = "SqlDbType.Float (double) values are not similar or identical";
						return due_SimilarityComparision;
					}
					break;
				}
				case SqlDbType.Decimal:
					due_SimilarityComparision.Epsilon = decimalEpsilon;
					if (!Due_MathUtils.IsSimilar((decimal)Convert.ChangeType(newValue, typeof(decimal), Due_DbUtils.DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE), reader.GetDecimal(ordinal), decimalEpsilon))
					{
						due_SimilarityComparision.Message = "Decimal values are not similar or identical";
						return due_SimilarityComparision;
					}
					break;
				case SqlDbType.Real:
				{
					due_SimilarityComparision.Epsilon = floatEpsilon;
					float @float = reader.GetFloat(ordinal);
					if (!Due_MathUtils.IsSimilar((float)Convert.ChangeType(newValue, typeof(float), Due_DbUtils.DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE), @float, floatEpsilon))
					{
						due_SimilarityComparision.Message = "SqlDbType.Real (double) values are not similar or identical";
						return due_SimilarityComparision;
					}
					break;
				}
				case SqlDbType.Money:
					due_SimilarityComparision.Epsilon = decimalEpsilon;
					if (!Due_MathUtils.IsSimilar((decimal)Convert.ChangeType(newValue, typeof(decimal), Due_DbUtils.DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE), reader.GetDecimal(ordinal), decimalEpsilon))
					{
						due_SimilarityComparision.Message = "Money/Decimal values are not similar or identical";
						return due_SimilarityComparision;
					}
					break;
				case SqlDbType.Char:
				case SqlDbType.NChar:
				case SqlDbType.NText:
				case SqlDbType.NVarChar:
				case SqlDbType.Text:
				case SqlDbType.VarChar:
					// Strings are compared with ordinal, case-sensitive equality, with no
					// trimming.
					if (Due_StringUtils.ToString(newValue, string.Empty) != reader.GetString(ordinal))
					{
						due_SimilarityComparision.Message = "String values are different";
						return due_SimilarityComparision;
					}
					break;
				// Binary and XML columns are never reported as equal, whatever their content.
				case SqlDbType.Binary:
				case SqlDbType.Image:
				case SqlDbType.VarBinary:
					due_SimilarityComparision.Message = "Image or binary data cannot be compared";
					return due_SimilarityComparision;
				case SqlDbType.Xml:
					due_SimilarityComparision.Message = "Xml data cannot be compared";
					return due_SimilarityComparision;
				// Any type not listed, such as UniqueIdentifier, also ends with Result false and
				// an explanatory message.
				default:
					due_SimilarityComparision.Message = "Unsupported comparision for type " + sqlDbType;
					return due_SimilarityComparision;
				}
				// Reached only when the chosen case found the values equal or similar.
				due_SimilarityComparision.Result = true;
			}
			catch (Exception ex)
			{
				// Reader getters that do not fit the column's real type also land here, so a wrong
				// sqlDbType shows up as an error message, not an exception.
				due_SimilarityComparision.Message = string.Format("Unexpected error during comparision on column '{0}' of type '{1}' with new value:\r\n{2}\r\n\r\nError:\r\n{3}", new object[]
				{
					columnName,
					sqlDbType,
					newValue,
					ex
				});
			}
			return due_SimilarityComparision;
		}
		public static string DescribeCommandParameter(this IDbDataParameter p, bool addParametersNames, bool addParamtersTypes)
		{
			if (p == null)
			{
				return null;
			}
			StringBuilder stringBuilder = new StringBuilder();
			if (addParametersNames)
			{
				if (!p.ParameterName.StartsWith("@"))
				{
					stringBuilder.Append("@");
				}
				stringBuilder.Append(p.ParameterName);
				if (addParamtersTypes)
				{
					stringBuilder.Append(" as ");
					stringBuilder.Append(p.DbType);
				}
				stringBuilder.Append(" = ");
			}
			// String, date, time and XML types are wrapped in single quotes so the text reads like
			// a SQL literal; numbers and other types are written bare.
			switch (p.DbType)
			{
			case DbType.AnsiString:
			case DbType.Date:
			case DbType.DateTime:
			case DbType.String:
			case DbType.Time:
			case DbType.AnsiStringFixedLength:
			case DbType.StringFixedLength:
			case DbType.Xml:
			case DbType.DateTime2:
			case DbType.DateTimeOffset:
				stringBuilder.Append("'");
				stringBuilder.Append(p.Value);
				stringBuilder.Append("'");
				break;
			default:
				stringBuilder.Append(p.Value);
				break;
			}
			return stringBuilder.ToString();
		}
		public static string DescribeCommandParameter(this IDbDataParameter p, bool addParametersNames)
		{
			return p.DescribeCommandParameter(addParametersNames, false);
		}
		/// <summary>
		/// Counts rows in sys.databases with the given name: 0 gives false, 1 gives true, and any
		/// other count throws. The connection is opened if closed and left open.
		/// </summary>
		public static bool ExistsDatabase(this IDbConnection conn, string databaseName)
		{
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot check a database existence without a valid connection");
			}
			if (!Due_StringUtils.HasContent(databaseName))
			{
				throw new ArgumentException("Cannot check a database existence without a valid database name", "databaseName");
			}
			int num;
			using (IDbCommand dbCommand = conn.CreateCommand())
			{
				dbCommand.CommandText = "select count(*) from sys.databases where name=@name";
				dbCommand.CommandTimeout = Due_DbUtils.DEFAULT_COMMAND_TIMEOUT;
				IDbDataParameter nameParameter = dbCommand.AddParameter("@name", DbType.String, ParameterDirection.Input);
				nameParameter.Value = databaseName;
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				// count(*) comes back as a boxed int, which is what this direct cast requires.
				num = (int)dbCommand.ExecuteScalar();
			}
			if (num == 0)
			{
				return false;
			}
			if (num == 1)
			{
				return true;
			}
			throw new InvalidOperationException("Unexpected result from query. Only one database can have a given name into a database instance");
		}
		/// <summary>
		/// SqlConnection extension that runs text with caller-built parameters and an optional
		/// transaction, returning the affected row count.
		/// </summary>
		public static int ExecuteNonQuery(this SqlConnection conn, string commandText, List<SqlParameter> commandParameters, SqlTransaction transaction)
		{
			if (conn == null)
			{
				throw new ArgumentNullException("conn");
			}
			int result;
			using (SqlCommand sqlCommand = Due_DbUtils.GetNewCommand(conn, commandText, CommandType.Text) as SqlCommand)
			{
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				// Parameter objects are added as they are, and a SqlParameter can belong to only
				// one command collection at a time; GetClone copies a list so the same values can
				// be reused on another command.
				if (commandParameters != null && commandParameters.Count > 0)
				{
					foreach (SqlParameter value in commandParameters)
					{
						sqlCommand.Parameters.Add(value);
					}
				}
				if (transaction != null)
				{
					sqlCommand.Transaction = transaction;
				}
				result = sqlCommand.ExecuteNonQuery();
			}
			return result;
		}
		/// <summary>
		/// Same flow as the SqlConnection ExecuteNonQuery extension but returns the raw scalar,
		/// which may be null or DBNull.
		/// </summary>
		public static object ExecuteScalar(this SqlConnection conn, string commandText, List<SqlParameter> commandParameters, SqlTransaction transaction)
		{
			if (conn == null)
			{
				throw new ArgumentNullException("conn");
			}
			object result;
			using (SqlCommand sqlCommand = Due_DbUtils.GetNewCommand(conn, commandText, CommandType.Text) as SqlCommand)
			{
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				if (commandParameters != null && commandParameters.Count > 0)
				{
					foreach (SqlParameter value in commandParameters)
					{
						sqlCommand.Parameters.Add(value);
					}
				}
				if (transaction != null)
				{
					sqlCommand.Transaction = transaction;
				}
				result = sqlCommand.ExecuteScalar();
			}
			return result;
		}
		/// <summary>
		/// Same flow again, but returns an open reader; the caller must close it, and its
		/// connection stays open.
		/// </summary>
		public static SqlDataReader ExecuteReader(this SqlConnection conn, string commandText, List<SqlParameter> commandParameters, SqlTransaction transaction)
		{
			if (conn == null)
			{
				throw new ArgumentNullException("conn");
			}
			SqlDataReader result;
			using (SqlCommand sqlCommand = Due_DbUtils.GetNewCommand(conn, commandText, CommandType.Text) as SqlCommand)
			{
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				if (commandParameters != null && commandParameters.Count > 0)
				{
					foreach (SqlParameter value in commandParameters)
					{
						sqlCommand.Parameters.Add(value);
					}
				}
				if (transaction != null)
				{
					sqlCommand.Transaction = transaction;
				}
				result = sqlCommand.ExecuteReader();
			}
			return result;
		}
		/// <summary>
		/// Maps each column name of one table to its SQL data type name, sorted by column name; an
		/// unknown table gives an empty list.
		/// </summary>
		public static SortedList<string, string> GetColumnsTypeNames(this SqlConnection conn, string tableSchema, string tableName)
		{
			if (conn == null)
			{
				throw new ArgumentNullException("conn");
			}
			SortedList<string, string> sortedList = new SortedList<string, string>();
			using (SqlCommand sqlCommand = Due_DbUtils.GetNewCommand(conn, "select column_name,data_type from  information_schema.columns where table_schema=@tableSchema and table_name=@tableName", CommandType.Text) as SqlCommand)
			{
				Due_DbUtils.AddParameter<string>(sqlCommand, "@tableSchema", tableSchema, DbType.String);
				Due_DbUtils.AddParameter<string>(sqlCommand, "@tableName", tableName, DbType.String);
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				using (SqlDataReader sqlDataReader = sqlCommand.ExecuteReader())
				{
					while (sqlDataReader.Read())
					{
						// Column names are unique within a single table, so the Add here does not
						// meet a duplicate key.
						sortedList.Add(Due_StringUtils.ToString(sqlDataReader["column_name"], string.Empty), Due_StringUtils.ToString(sqlDataReader["data_type"], string.Empty));
					}
				}
			}
			return sortedList;
		}
		/// <summary>
		/// Lists every column of every table in the connected database with its type and primary
		/// key and identity flags. A column used by more than one key constraint appears once per
		/// constraint because of the join.
		/// </summary>
		public static List<Due_TableColumnsInfo> GetColumnsInfo(this SqlConnection conn)
		{
			if (conn == null)
			{
				throw new ArgumentNullException("conn");
			}
			List<Due_TableColumnsInfo> list = new List<Due_TableColumnsInfo>();
			// IsPrimaryKey is 1 when the constraint name starts with "PK_" or when the constraint
			// object is a primary key. The left join keeps columns that take part in no key,
			// giving them 0. IsIdentity falls back to 0 when the property cannot be read.
			string commandText = "\r\nselect \r\nc.table_catalog,\r\nc.table_schema,\r\nc.table_name,\r\nc.column_name,\r\nc.data_type,\r\nCASE  \r\n     WHEN CHARINDEX('PK_',constraint_name)=1 THEN 1\r\n     WHEN ISNULL(OBJECTPROPERTY(OBJECT_ID(constraint_name), 'IsPrimaryKey'),0)=1 THEN 1\r\n     ELSE 0\r\nEND IsPrimaryKey,\r\nISNULL(columnproperty(object_id('['+c.table_schema+'].['+ c.table_name+']'), c.column_name,'IsIdentity'),0) IsIdentity\r\nfrom information_schema.columns c\r\nleft outer join INFORMATION_SCHEMA.KEY_COLUMN_USAGE u \r\non c.table_catalog=u.table_catalog AND c.table_schema=u.table_schema AND c.table_name=u.table_name  AND c.column_name=u.column_name\r\norder by c.table_catalog,c.table_schema,c.table_name,c.column_name,IsPrimaryKey\r\n";
			using (SqlCommand sqlCommand = Due_DbUtils.GetNewCommand(conn, commandText, CommandType.Text) as SqlCommand)
			{
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				using (SqlDataReader sqlDataReader = sqlCommand.ExecuteReader())
				{
					while (sqlDataReader.Read())
					{
						Due_TableColumnsInfo item = new Due_TableColumnsInfo
						{
							IsIdentity = Due_MathUtils.ToBoolNotNullable(sqlDataReader["IsIdentity"], false),
							IsPrimaryKey = Due_MathUtils.ToBoolNotNullable(sqlDataReader["IsPrimaryKey"], false),
							TableCatalog = Due_StringUtils.ToString(sqlDataReader["table_catalog"], string.Empty),
							TableSchema = Due_StringUtils.ToString(sqlDataReader["table_schema"], string.Empty),
							TableName = Due_StringUtils.ToString(sqlDataReader["table_name"], string.Empty),
							ColumnName = Due_StringUtils.ToString(sqlDataReader["column_name"], string.Empty),
							ColumnDataType = Due_StringUtils.ToString(sqlDataReader["data_type"], string.Empty)
						};
						list.Add(item);
					}
				}
			}
			return list;
		}
		/// <summary>
		/// Turns text into the CLR value matching a SqlDbType, for use as a parameter value. Null
		/// stays null, unsupported types throw ArgumentException. Numbers with a fraction part
		/// parse under en-US, so ("3.5", Float) gives the double 3.5.
		/// </summary>
		public static object ConvertToSqlDbType(string sourceValue, SqlDbType sqlDbType)
		{
			if (sourceValue == null)
			{
				return null;
			}
			switch (sqlDbType)
			{
			case SqlDbType.SmallInt:
				// Integer and bit helpers receive null as their fallback, so their results are
				// nullable values.
				return Due_MathUtils.ToInt16Nullable(sourceValue, null);
			case SqlDbType.Int:
				return Due_MathUtils.ToInt32Nullable(sourceValue, null);
			case SqlDbType.BigInt:
				return Due_MathUtils.ToInt64Nullable(sourceValue, null);
			case SqlDbType.Bit:
				return Due_MathUtils.ToBoolNullable(sourceValue, null);
			case SqlDbType.DateTime:
			case SqlDbType.Date:
			case SqlDbType.DateTime2:
				return Due_DateUtils.FromSqlFormat(sourceValue);
			case SqlDbType.Float:
				return Convert.ChangeType(sourceValue, typeof(double), Due_DbUtils.DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE);
			case SqlDbType.Decimal:
				return Convert.ChangeType(sourceValue, typeof(decimal), Due_DbUtils.DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE);
			case SqlDbType.Real:
				return Convert.ChangeType(sourceValue, typeof(float), Due_DbUtils.DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE);
			case SqlDbType.Money:
				return Convert.ChangeType(sourceValue, typeof(decimal), Due_DbUtils.DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE);
			case SqlDbType.Binary:
			case SqlDbType.Image:
			case SqlDbType.VarBinary:
				// Binary types expect Base64 text; invalid text throws FormatException.
				return Convert.FromBase64String(sourceValue);
			case SqlDbType.Char:
			case SqlDbType.NChar:
			case SqlDbType.NText:
			case SqlDbType.NVarChar:
			case SqlDbType.Text:
			case SqlDbType.VarChar:
			case SqlDbType.Xml:
				return Due_StringUtils.ToString(sourceValue, string.Empty);
			case SqlDbType.UniqueIdentifier:
				// Guid text must be in one of the forms the Guid constructor accepts, otherwise it
				// throws.
				return new Guid(sourceValue);
			default:
				throw new ArgumentException("Unsupported parameter type " + sqlDbType, "sqlDbType");
			}
		}
		/// <summary>
		/// Builds a chain of inner joins where each table joins the previous one on every match
		/// column; outputColumns defaults to "*". For tables [A,B,C] and columns [Id,Code] it gives
		/// "SELECT * FROM A AS t0 INNER JOIN B AS t1 ON t0.Id=t1.Id AND t0.Code=t1.Code INNER JOIN
		/// C AS t2 ON t1.Id=t2.Id AND t1.Code=t2.Code".
		/// </summary>
		public static string GetInnerJoinQuery(string[] tables, string[] matchColumns, string outputColumns)
		{
			if (tables == null || tables.Length < 2)
			{
				throw new ArgumentException("Cannot generate an inner join query without a valid set of table names", "tables");
			}
			if (matchColumns == null || matchColumns.Length < 1)
			{
				throw new ArgumentException("Cannot generate an inner join query without a valid set of match columns", "matchColumns");
			}
			if (!Due_StringUtils.HasContent(outputColumns))
			{
				outputColumns = "*";
			}
			string query = string.Concat(new object[]
			{
				"SELECT ",
				outputColumns,
				"\r\n FROM ",
				tables[0],
				" AS t0"
			});
			// Aliases follow array positions, t0 for the first table, so table i is always joined
			// to alias t(i-1).
			for (int i = 1; i < tables.Length; i++)
			{
				query = string.Concat(new object[]
				{
					query,
					"\r\n INNER JOIN ",
					tables[i],
					" AS t",
					i,
					"\r\n ON "
				});
				// Within one join, conditions are joined by AND, so every match column must be
				// equal between neighbouring tables.
				for (int j = 0; j < matchColumns.Length; j++)
				{
					query = string.Concat(new object[]
					{
						query,
						" t",
						i - 1,
						".",
						matchColumns[j],
						"=t",
						i,
						".",
						matchColumns[j],
						" "
					});
					if (j < matchColumns.Length - 1)
					{
						query += "\r\n AND ";
					}
				}
			}
			Due_DbUtils._log.Debug("GetInnerJoinQuery: " + query);
			return query;
		}
		/// <summary>
		/// Counts rows surviving the inner join chain and compares that with the expected count;
		/// the query and the count come back as out values for logging.
		/// </summary>
		public static bool TablesHasSameData(IDbConnection conn, string[] tables, string[] matchColumns, int expecedMatchCount, out int retrievedMatches, out string compareCommand)
		{
			if (conn == null)
			{
				throw new ArgumentNullException("conn", "Cannot compare data without a valid connection");
			}
			if (conn.State != System.Data.ConnectionState.Open)
			{
				conn.Open();
			}
			compareCommand = Due_DbUtils.GetInnerJoinQuery(tables, matchColumns, "count(*) as Total");
			bool result;
			using (IDbCommand newCommand = conn.GetNewCommand(compareCommand, CommandType.Text))
			{
				retrievedMatches = (int)newCommand.ExecuteScalar();
				result = (expecedMatchCount == retrievedMatches);
			}
			return result;
		}
		/// <summary>
		/// Counts the non-null values of columnName in tableName; ("dbo.Orders", "Id") gives
		/// "select count(Id) from dbo.Orders". Both names are inserted verbatim.
		/// </summary>
		public static int GetTableCount(IDbConnection conn, string tableName, string columnName)
		{
			string commandText = string.Format("select count({1}) from {0}", tableName, columnName);
			int result;
			using (IDbCommand newCommand = conn.GetNewCommand(commandText, CommandType.Text))
			{
				if (conn.State != System.Data.ConnectionState.Open)
				{
					conn.Open();
				}
				result = (int)newCommand.ExecuteScalar();
			}
			return result;
		}
		/// <summary>
		/// Stops and starts the SQL Server Windows service for an instance name. "db01\\SALES"
		/// targets service "MSSQL$SALES" on machine db01; a name without a backslash targets the
		/// default MSSQLSERVER service on that machine. Each wait throws a timeout exception if the
		/// status is not reached in time.
		/// </summary>
		public static void RestartSqlServerService(string sqlInstanceName, int waitForStopSeconds, int waitForStartSeconds)
		{
			string serviceName = string.Empty;
			string machineName = sqlInstanceName;
			string instanceName = "MSSQLSERVER";
			if (machineName.Contains("\\"))
			{
				int separatorIndex = machineName.IndexOf("\\");
				machineName = machineName.Substring(0, separatorIndex);
				instanceName = sqlInstanceName.Substring(separatorIndex + 1);
			}
			// The default instance is recognised in any letter case, so "db01\\mssqlserver" also
			// maps to service MSSQLSERVER.
			serviceName = string.Equals(instanceName, "MSSQLSERVER", StringComparison.OrdinalIgnoreCase) ? "MSSQLSERVER" : "MSSQL$" + instanceName;
			using (ServiceController serviceController = new ServiceController(serviceName, machineName))
			{
				serviceController.Stop();
				serviceController.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds((double)waitForStopSeconds));
				serviceController.Start();
				serviceController.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds((double)waitForStartSeconds));
			}
		}
		/// <summary>
		/// Opens nothing; reuses the server and credentials of sourceConnection, which must be
		/// SQL-backed, but points at dbName instead of the original catalog.
		/// </summary>
		public static SqlConnection GetNewSqlConnection(IDbConnection sourceConnection, string dbName)
		{
			if (sourceConnection == null)
			{
				throw new ArgumentNullException("sourceConnection", "Cannot create a new SqlConnection using a null source connection");
			}
			string connectionString = sourceConnection.GetNewSqlConnection().ConnectionString;
			string server;
			string text;
			string username;
			string password;
			if (!Due_DbUtils.TryParseSqlConnectionString(connectionString, out server, out text, out username, out password))
			{
				throw new InvalidOperationException("Cannot retrieve information from existing connection");
			}
			return Due_DbUtils.GetNewSqlConnection(server, dbName, username, password);
		}
		/// <summary>
		/// Same reuse of server and credentials but with no Initial Catalog, for server-level work
		/// such as checking or creating databases.
		/// </summary>
		public static SqlConnection GetNewSqlConnectionToServerInstance(IDbConnection sourceConnection)
		{
			if (sourceConnection == null)
			{
				throw new ArgumentNullException("sourceConnection", "Cannot create a new SqlConnection using a null source connection");
			}
			string connectionString = sourceConnection.GetNewSqlConnection().ConnectionString;
			string server;
			string username;
			string password;
			string dbName;
			if (!Due_DbUtils.TryParseSqlConnectionString(connectionString, out server, out dbName, out username, out password))
			{
				throw new InvalidOperationException("Cannot retrieve information from existing connection");
			}
			return Due_DbUtils.GetNewSqlConnection(server, username, password);
		}
		/// <summary>
		/// Copies each SqlParameter into a new object through Due_ReflectionUtils.CopyProperties,
		/// so the copies are not tied to any command. Null input gives null.
		/// </summary>
		public static List<SqlParameter> GetClone(List<SqlParameter> commandParameters)
		{
			if (commandParameters == null)
			{
				return null;
			}
			List<SqlParameter> list = new List<SqlParameter>();
			foreach (SqlParameter source in commandParameters)
			{
				SqlParameter sqlParameter = new SqlParameter();
				Due_ReflectionUtils.CopyProperties(source, sqlParameter);
				list.Add(sqlParameter);
			}
			return list;
		}
		/// <summary>
		/// Renders a nullable integer as SQL literal text: no value gives "null" and 42 gives "42".
		/// </summary>
		public static string GetIntStoredProcedureParameter(long? value)
		{
			if (!value.HasValue)
			{
				return "null";
			}
			return value.ToString();
		}
		/// <summary>
		/// Passes a date as its tick count to the database function [dbo].[TicksToDateTime], which
		/// must exist in the target database; no value gives "null".
		/// </summary>
		public static string GetDateTimeStoredProcedureParameter(DateTime? dt)
		{
			if (!dt.HasValue)
			{
				return "null";
			}
			return "[dbo].[TicksToDateTime](" + dt.Value.Ticks + ")";
		}
		/// <summary>
		/// Renders text as a quoted SQL literal after escaping; "O'Brien" becomes "'O''Brien'".
		/// Null always gives "null"; empty text gives "null" only when nullOnEmpty is set,
		/// otherwise "''".
		/// </summary>
		public static string GetStringStoredProcedureParameter(string text, bool nullOnEmpty)
		{
			if (text == null)
			{
				return "null";
			}
			if (string.IsNullOrEmpty(text) && nullOnEmpty)
			{
				return "null";
			}
			return "'" + Due_DbUtils.EscapeForSqlParameter(text) + "'";
		}
		private static string EscapeForSqlParameter(string text)
		{
			if (text == null)
			{
				return null;
			}
			return text.Replace("'", "''").Replace("--", "").Replace("/*", "").Replace("*/", "");
		}
		/// <summary>
		/// Shared log4net logger used by the save, check and join-query helpers.
		/// </summary>
		private static ILog _log = LogManager.GetLogger(typeof(Due_DbUtils));
        /// <summary>
        /// Same prefix that GetVelroVelDbName writes as a literal.
        /// </summary>
        public const string VELROVEL_DB_PREFIX = "DD_";
        public const string DEFAULT_DB_SYS_UID = "app_sys_user";
        public const string DEFAULT_DB_UID = "sa";
        public const string DEFAULT_DB_PWD = "<db-password>";
        public const string DEFAULT_REGISTRY_KEY = "<registry-key>";
        /// <summary>
        /// In seconds; applied to the commands the execute helpers and GetNewCommand create.
        /// </summary>
        public const int DEFAULT_COMMAND_TIMEOUT = 3600;
        /// <summary>
        /// Fixed culture for parsing numeric text in Compare and ConvertToSqlDbType, so a dot is
        /// always the decimal separator whatever the machine culture.
        /// </summary>
        public static readonly CultureInfo DEFAULT_SQL_SERVER_DATA_CONVERSION_CULTURE = new CultureInfo("en-US");
        /// <summary>
        /// Connect timeout in seconds used by CheckConnection so an unreachable server fails
        /// quickly.
        /// </summary>
        public const int DEFAULT_CONNECTION_TIMEOUT_FOR_CHECK = 3;
        /// <summary>
        /// Prefix that GetSqlParameterName and DescribeCommandParameter put in front of parameter
        /// names.
        /// </summary>
        public const string SQL_PARAMETER_PREFIX = "@";
    }
}
