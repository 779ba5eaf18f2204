/*
 * Runs database commands on connections built from ConnectionType and ConnectionString, both set
 * before any call. The scalar and non-query methods open, use and dispose their own connection.
 * CreateCommand hands back a command on a new unopened connection. ExecuteReaderCommand hands back
 * an open one, so the caller must dispose them.
 */
using FenreTix.Classes.DB;
using System;
using System.Collections.Generic;

namespace FenreTix.Classes.DataSource {
	public class MITEBEX_DatabaseProxy : MITEBEX_IDatabaseProxy {
		public string ConnectionString { get; set; }
		public Type ConnectionType { get; set; }

		#region database access methods

		public System.Data.IDbConnection GetNewConnection () {
			return MITEBEX_UtilsDB.GetNewConnection(this.ConnectionType, this.ConnectionString);
		}

		/// <summary>
		/// Each call creates a fresh connection attached to the command; the caller owns it and
		/// must open and dispose it.
		/// </summary>
		public System.Data.IDbCommand CreateCommand (string command, IDictionary<string, object> parameters) {
			var newCmd = MITEBEX_UtilsDB.CreateCommand(this.GetNewConnection(), command);
			MITEBEX_UtilsDB.AddParameters(newCmd, parameters);
			return newCmd;
		}

		public object ExecuteScalarCommand (string command, IDictionary<string, object> parameters) {
			// The connection is disposed once the result returns, so no connection outlives the
			// call.
			using(var conn = this.GetNewConnection()) {
				conn.Open();
				using(var cmd = MITEBEX_UtilsDB.CreateCommand(conn, command)) {
					MITEBEX_UtilsDB.AddParameters(cmd, parameters);
					return cmd.ExecuteScalar();
				}
			}
		}

		public int ExecuteNonQueryCommand (string command, IDictionary<string, object> parameters) {
			using(var conn = this.GetNewConnection()) {
				conn.Open();
				using(var cmd = MITEBEX_UtilsDB.CreateCommand(conn, command)) {
					MITEBEX_UtilsDB.AddParameters(cmd, parameters);
					return cmd.ExecuteNonQuery();
				}
			}
		}

		/// <summary>
		/// The command and connection are returned through out parameters so the caller can dispose
		/// them after the reader is done; the connection is open at that point.
		/// </summary>
		public System.Data.IDataReader ExecuteReaderCommand (string command, IDictionary<string, object> parameters, out System.Data.IDbCommand cmd, out System.Data.IDbConnection conn) {
			cmd = this.CreateCommand(command, parameters);
			conn = cmd.Connection;
			cmd.Connection.Open();
			return cmd.ExecuteReader();
		}

		/// <summary>
		/// Uses only the configured type and connection string, independent of any connection this
		/// proxy handed out.
		/// </summary>
		public bool TestConnection () {
			return MITEBEX_UtilsDB.TestConnection(this.ConnectionType, this.ConnectionString);
		}
		#endregion
	}
}
