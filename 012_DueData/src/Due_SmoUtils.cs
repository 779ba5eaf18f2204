/*
 * Looks up, drops and creates SQL Server databases by name through SQL Server Management Objects
 * over an ADO.NET connection. Each method opens the connection if needed and wraps it in a new
 * ServerConnection and Server. Dropping reuses the lookup, then tries to end the database's
 * sessions. The create methods open their own server-level connection and return the Server.
 */
using System;
using System.Data;
using System.Data.SqlClient;

using Microsoft.SqlServer.Management.Common;
using Microsoft.SqlServer.Management.Smo;

using log4net;

namespace Due.Data {
	public static class Due_SmoUtils {

		private static ILog _log = LogManager.GetLogger(typeof(Due_SmoUtils));

		/// <summary>
		/// Throws only for a null connection; an unknown name gives null from the Databases
		/// indexer, which callers test for.
		/// </summary>
		public static Database FindDatabaseByName(this SqlConnection conn, String dbName) {
			if (conn == null) {
				throw new ArgumentNullException("conn", "Cannot use a null connection");
			}
			_log.Info("FindDatabaseByName: searching database " + dbName);

			if (conn.State != ConnectionState.Open) {
				conn.Open();
			}

			var sc = new ServerConnection(conn);
			var srv = new Server(sc);
			var db = srv.Databases[dbName];
			if (db == null) {
				_log.Info("FindDatabaseByName: database not found with name " + dbName);
			} else {
				_log.Info("FindDatabaseByName: database found with name " + dbName);
			}
			return db;
		}



		/// <summary> Check if database exists and drop it </summary>
		/// <returns> Whether database was dropped</returns>
		public static Boolean DropDatabaseIfExists(this SqlConnection conn, String dbName) {

			// This Database belongs to the Server built inside FindDatabaseByName; the Server
			// below is a second one over the same connection, used only to end sessions.
			Database db = FindDatabaseByName(conn, dbName);
			if (db == null) { // db doesn't exist
				return false;
			}
			if (conn.State != ConnectionState.Open) {
				conn.Open();
			}

			var sc = new ServerConnection(conn);
			var srv = new Server(sc);

			// A failure to end sessions is logged and ignored, so the drop is still attempted.
			try {
				_log.Info("DropDatabaseIfExists: Killing processes on database with name " + dbName);
				srv.KillAllProcesses(dbName);
			} catch (Exception krr) {
				_log.Warn("Failed killing processes on database " + dbName, krr);
			}
			_log.Info("DropDatabaseIfExists: Dropping database with name " + dbName);
			db.Drop();
			_log.Info("DropDatabaseIfExists: Dropped database with name " + dbName);
			return true;
		}

		/// <summary> Check if database exists and create new db </summary>
		/// <param name="server"> .. </param>
		/// <param name="dbName"> .. </param>
		/// <param name="username"> .. </param>
		/// <param name="password"> .. </param>
		/// <returns> Server </returns>
		public static Server CreateDatabaseIfNeeded(String server, String dbName, String username, String password) {

			// find server and database
			var conn = Due_DbUtils.GetNewSqlConnection(server, null, username, password);
			// The connection names no database, so the lookup and create run at server level.
			if (conn.State != ConnectionState.Open) {
				conn.Open();
			}
			var sc = new ServerConnection(conn);
			var srv = new Server(sc);
			var db = FindDatabaseByName(conn, dbName);

			if (db == null) { // create db
				_log.InfoFormat("Database {0} was not found. Creating a new database...", dbName);
				db = new Database(srv, dbName);
				db.Create();
				_log.InfoFormat("Created database with name {0} ", dbName);
			}
			// Returns the Server, not the Database, whether or not a database was created.
			return srv;
		}

		/// <summary>
		/// Unlike CreateDatabaseIfNeeded, no lookup is done: the not-found message is logged and
		/// Create runs for any name given.
		/// </summary>
		public static Server CreateDatabase(String server, String dbName, String username, String password) {
			var conn = Due_DbUtils.GetNewSqlConnection(server, null, username, password);
			if (conn.State != ConnectionState.Open) {
				conn.Open();
			}
			var sc = new ServerConnection(conn);
			var srv = new Server(sc);

			_log.InfoFormat("Database {0} was not found. Creating a new database...", dbName);
			var db = new Database(srv, dbName);
			db.Create();
			_log.InfoFormat("Created database with name {0} ", dbName);

			return srv;
		}
	}
}
