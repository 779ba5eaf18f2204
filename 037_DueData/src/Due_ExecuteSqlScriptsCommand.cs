/*
 * Runs a comma-separated list of SQL script files against one database. After the instance,
 * database, user and password entries are validated, filesPathsCSV is parsed and each path is
 * resolved against the folder of the executing assembly. The files then run in list order through
 * one opened SqlConnection wrapped in an SMO ServerConnection. A missing file stops the run with
 * an exception, while an empty file is skipped with a warning.
 */
namespace Due.Data
{
	using System.Collections;
	using System.Data;

	using Due.Sys;
	using Due.Utils;

	using Microsoft.SqlServer.Management.Common;
	using Microsoft.SqlServer.Management.Smo;

	using log4net;
	using System.Diagnostics;
	using System.Reflection;
	using System.Data.SqlClient;
	using System;
    using System.IO;

	public sealed class Due_ExecuteSqlScriptsCommand : Due_ICommand<Hashtable>
	{
		private static ILog _log = LogManager.GetLogger(typeof(Due_ExecuteSqlScriptsCommand));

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
			if (!pwd.HasContent()) throw new System.InvalidOperationException(string.Format(@"User '{2}' cannot execute a sql script on '{0}\{1}' without a valid Sql Server password", instanceName, databaseName, uid));
            // A missing file list is not an error, unlike the credentials: the command logs a
            // warning and returns without opening any connection.
            var filesPathsCSV = parameters.SafeGet<string>("filesPathsCSV");
            if (!filesPathsCSV.HasContent())
            {
                _log.WarnFormat(@"There is nothing to do for user '{2}' on '{0}\{1}', since no sql files has been specified", instanceName, databaseName, uid);
                return;
            }
            var filesPaths = filesPathsCSV.ToListFromCsv<string>();
            // A CSV string that parses to nothing is also treated as no work rather than as a
            // failure.
            if (filesPaths == null || filesPaths.Length == 0)
            {
                _log.WarnFormat(@"There is nothing to do for user '{2}' on '{0}\{1}', since no sql files has been found inside the given string", instanceName, databaseName, uid);
                return;
            }
            // Relative paths are resolved against the folder holding this assembly, not the
            // working directory; for example, "sql\init.sql" with the assembly in C:\app\bin
            // becomes C:\app\bin\sql\init.sql. Path.Combine returns a rooted filePath unchanged.
            var baseDirectoryName = new FileInfo(Assembly.GetExecutingAssembly().Location).Directory.FullName;
		    using (var conn = Due_DbUtils.GetNewSqlConnection(instanceName, databaseName, uid, pwd))
		    {
                // Opened only if the helper has not already opened it; the using block disposes it
                // after the last file or when any file throws.
                if (conn.State != ConnectionState.Open) conn.Open();

                var sqlConn = new ServerConnection(conn);
                var dbServer = new Server(sqlConn);

			    foreach (var filePath in filesPaths)
			    {
			        var fullFilePath = System.IO.Path.Combine(baseDirectoryName, filePath);
			        // The existence check runs inside the loop, so files listed before a missing
			        // one have already been executed when the exception is thrown. The message
			        // shows the path as given, not the resolved one.
			        if (!System.IO.File.Exists(fullFilePath))
			            throw new System.InvalidOperationException(
			                string.Format(
			                    "User '{2}' cannot execute a sql script on '{0}\\{1}' because the given file doesn't exists: {3}",
			                    instanceName, databaseName, uid, filePath));

			        var content = System.IO.File.ReadAllText(fullFilePath);
                    // Whitespace-free or blank content, judged by HasContent, is skipped instead
                    // of being sent to the server.
                    if (!content.HasContent())
                    {
                        _log.Warn("Sql file is empty, ignoring execution for " + fullFilePath);
                        continue;
                    }

			        _log.Info("Start execution for " + fullFilePath);
                    // No transaction is opened here, so if a later file fails, the changes made by
                    // earlier files remain.
                    dbServer.ConnectionContext.ExecuteNonQuery(content);
                    _log.Debug("Completed execution for " + fullFilePath);
			    }
		    }
		}

		#endregion
	}
}
