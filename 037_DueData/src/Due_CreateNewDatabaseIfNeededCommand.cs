/*
 * Validates the same four Hashtable entries as Due_CreateNewDatabaseCommand, in the same order and
 * with the same messages, then makes the same Due_SmoUtils.CreateDatabaseIfNeeded call and logs
 * its result. Because the two Execute bodies are identical, either command gives the same outcome
 * for the same parameters. A change to one should be mirrored in the other.
 */
namespace Due.Data
{
	using System.Collections;

	using Due.Sys;
	using Due.Utils;

	using Microsoft.SqlServer.Management.Common;
	using Microsoft.SqlServer.Management.Smo;

	using log4net;
	using System.Diagnostics;
	using System.Data.SqlClient;
	using System;

	public sealed class Due_CreateNewDatabaseIfNeededCommand : Due_ICommand<Hashtable>
	{
		private static ILog _log = LogManager.GetLogger(typeof(Due_CreateNewDatabaseIfNeededCommand));

		#region Implementation of Due_ICommand<Hashtable>

		public void Execute(Hashtable parameters)
		{
			if (_log.IsDebugEnabled) _log.Debug("Executing sql scripts...");
			var instanceName = parameters.SafeGet<string>("instanceName");
			if (!instanceName.HasContent()) throw new System.InvalidOperationException(@"Cannot execute a sql script without a valid Sql Server instance name");
			var databaseName = parameters.SafeGet<string>("dbName");
			if (!databaseName.HasContent()) throw new System.InvalidOperationException(string.Format(@"Cannot execute a sql script on instance '{0}' without a valid Sql Server database name", instanceName));
			var uid = parameters.SafeGet<string>("uid");
			if (!uid.HasContent()) throw new System.InvalidOperationException(string.Format(@"Cannot execute a sql script on '{0}\{1}' without a valid Sql Server username", instanceName, databaseName));
			var pwd = parameters.SafeGet<string>("pwd");
			// An empty password is rejected here, before any connection to the server is
			// attempted.
			if (!pwd.HasContent()) throw new System.InvalidOperationException(string.Format(@"User '{2}' cannot execute a sql script on '{0}\{1}' without a valid Sql Server password", instanceName, databaseName, uid));

			// The returned server value is used only for the Info log line that follows.
			var server = Due_SmoUtils.CreateDatabaseIfNeeded(instanceName, databaseName, uid, pwd);
			_log.Info("Sql server instance: " + server);
		}

		#endregion
	}
}
