/*
 * Looks up customers by a search string with a database command whose text, command type, row
 * limit, description length and neutral description all come from absolute settings. Each setting
 * is read on first use and cached in a field on this instance. FindClientiBySearchString opens a
 * fresh connection from ConnectionProvider, binds those values as parameters, and maps every
 * returned row to a Due_OrderManCliente.
 */
using System;
using System.Data;
using System.Linq;
using Due.Sys;
using Due.Utils;
using Due.Data;

namespace Due.OrderMan.Clienti {
	public sealed class Due_OrderManClientiManager : Due_BaseManager {
		#region Lazy properties
		private int? _lazyFindClientiBySearchString_DefaultMaxRows;
		private int? _lazyFindClientiBySearchString_DefaultMaxDescriptionLength;
		private string _lazyFindClientiBySearchString_Command;
		private string _lazyFindClientiBySearchString_DefaultMaxNeutralDescription;
		private Due_IDbConnectionProvider _lazyConnectionProvider;

		#endregion

		#region Exposed properties
		public Due_IDbConnectionProvider ConnectionProvider {
			get {
				if(_lazyConnectionProvider == null) {
					// Resolved from the shared managers pool only on first access; later calls
					// reuse the same provider.
					_lazyConnectionProvider = Due_ManagersPool.GetManager<Due_ConnectionManager>();
				}
				return _lazyConnectionProvider;
			}
		}

		public int FindClientiBySearchString_DefaultMaxRows {
			get {
				// A null result is not cached, so the setting is read again on the next access,
				// and .Value then throws InvalidOperationException.
				if(!_lazyFindClientiBySearchString_DefaultMaxRows.HasValue) {
					_lazyFindClientiBySearchString_DefaultMaxRows = Due_MathUtils.ToInt32Nullable(GetAbsoluteSetting("FindClientiBySearchString_DefaultMaxRows"), null);
				}
				return _lazyFindClientiBySearchString_DefaultMaxRows.Value;
			}
		}

		public int FindClientiBySearchString_DefaultMaxDescriptionLength {
			get {
				if(!_lazyFindClientiBySearchString_DefaultMaxDescriptionLength.HasValue) {
					_lazyFindClientiBySearchString_DefaultMaxDescriptionLength = Due_MathUtils.ToInt32Nullable(GetAbsoluteSetting("FindClientiBySearchString_DefaultMaxDescriptionLength"), null);
				}
				return _lazyFindClientiBySearchString_DefaultMaxDescriptionLength.Value;
			}
		}

		private string FindClientiBySearchString_Command {
			get {
				// A null setting leaves the field null, so the setting lookup repeats on every
				// access.
				if(_lazyFindClientiBySearchString_Command == null) {
					_lazyFindClientiBySearchString_Command = GetAbsoluteSetting("FindClientiBySearchString_Command");
				}
				return _lazyFindClientiBySearchString_Command;
			}
		}

		private string FindClientiBySearchString_DefaultMaxNeutralDescription {
			get {
				if(_lazyFindClientiBySearchString_DefaultMaxNeutralDescription == null) {
					_lazyFindClientiBySearchString_DefaultMaxNeutralDescription = GetAbsoluteSetting("FindClientiBySearchString_DefaultMaxNeutralDescription");
				}
				return _lazyFindClientiBySearchString_DefaultMaxNeutralDescription;
			}
		}

		private CommandType FindClientiBySearchString_CommandType {
			get {
				if(!_lazyFindClientiBySearchString_CommandType.HasValue) {
					// Enum.Parse needs a CommandType name such as "Text" or "StoredProcedure"; an
					// unknown name throws ArgumentException.
					_lazyFindClientiBySearchString_CommandType = (CommandType)Enum.Parse(typeof(CommandType), GetAbsoluteSetting("FindClientiBySearchString_CommandType"));
				}
				return _lazyFindClientiBySearchString_CommandType.Value;
			}
		}

		private CommandType? _lazyFindClientiBySearchString_CommandType = default(CommandType?);
		#endregion


		public Due_OrderManClientiManager() {
		}

		public Due_OrderManCliente[] FindClientiBySearchString(string searchString) {
			// Every call gets its own new connection, which the finally block closes together with
			// the command.
			var command = Due_DbUtils.GetNewCommand(ConnectionProvider.GetNewConnection(), FindClientiBySearchString_Command, FindClientiBySearchString_CommandType);
			// A null search string is sent as an empty string rather than as a null value.
			Due_DbUtils.AddParameter(command, "@searchString", searchString ?? string.Empty, DbType.String);
			Due_DbUtils.AddParameter(command, "@top", FindClientiBySearchString_DefaultMaxRows, DbType.Int32);
			Due_DbUtils.AddParameter(command, "@descrLength", FindClientiBySearchString_DefaultMaxDescriptionLength, DbType.String);
			// @forceNeutral is sent as 1 on every call.
			Due_DbUtils.AddParameter(command, "@forceNeutral", 1, DbType.Boolean);
			Due_DbUtils.AddParameter(command, "@neutralDescription", FindClientiBySearchString_DefaultMaxNeutralDescription, DbType.String);

			var clienti = new System.Collections.Generic.List<Due_OrderManCliente>();
			try {
				// Opening inside the try ensures the finally block closes the connection even if
				// the reader or a cast throws.
				command.Connection.Open();
				using(var reader = command.ExecuteReader()) {
					while(reader.Read()) {
						// The query must return ID as a non-null int and Description as a non-null
						// string, or these casts throw.
						var id = (int)reader["ID"];
						var descr = (string)reader["Description"];
						var cliente = new Due_OrderManCliente {
							ID = id,
							Description = descr
						};
						clienti.Add(cliente);
					}
				}
			} finally {
				command.Connection.Close();
				command.Dispose();
			}

			// No matching rows gives an empty array, never null.
			return clienti.ToArray();
		}


	}
}
