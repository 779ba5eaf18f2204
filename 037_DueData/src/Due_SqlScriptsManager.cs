/*
 * Runs SQL through SMO on connections taken from the pooled Due_ConnectionManager. The string
 * overload of Execute returns every result set as a DataTable and can forward server info messages
 * and progress text to a caller's handler. The FileInfo overload runs one file's text without
 * returning results. The DirectoryInfo overload runs each *.sql file of a folder in name order by
 * calling the FileInfo overload. Each execution opens its own connection and disposes it
 * afterwards, and exceptions thrown during execution are logged and wrapped in
 * InvalidOperationException.
 */
namespace Due.Data
{
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Data.SqlClient;
	using System.Diagnostics;
	using System.Data.Common;
	using System.IO;
	using System.Linq;

	using Due.Events;
	using Due.Sys;
	using Due.Utils;

	using log4net;

	using Microsoft.SqlServer.Management.Common;
	using Microsoft.SqlServer.Management.Smo;

	public class Due_SqlScriptsManager : Due_BaseManager,
		Due_ICommand<FileInfo>, Due_ICommand<DirectoryInfo>
	{
		private static ILog _log = LogManager.GetLogger(typeof(Due_SqlScriptsManager));

		#region Properties

		/// <summary>
		/// Looked up from Due_ManagersPool on every read and never stored, so the null check and
		/// the later connection request each perform their own lookup.
		/// </summary>
		public Due_ConnectionManager ConnectionManager { get { return Due_ManagersPool.GetManager<Due_ConnectionManager>(); } }

		#endregion

		#region Overrides of Due_BaseManager

		public override string Key { get { return "SqlScriptsManager"; } }

		#endregion

		#region Script execution

		/// <summary>
		/// Returns null for an empty script; otherwise it returns one DataTable per result set, in
		/// the order the script produced them. The first entry is added before NextResult is
		/// consulted, so a non-empty script always yields at least one entry, and a script with two
		/// SELECTs yields two.
		/// </summary>
		public List<DataTable> Execute(string scriptContent, string transactionName, EventHandler<Due_EventArgs> messageHandler)
		{
			if (!scriptContent.HasContent()) return null;
			if (_log.IsDebugEnabled)
				_log.Debug("Execute: " + scriptContent);
			SqlConnection sqlCurTransConn = null;
			try
			{
				if (ConnectionManager == null)
					throw new InvalidOperationException(@"Cannot execute the script without a valid connection manager");

				sqlCurTransConn = Due_DbUtils.GetNewSqlConnection(ConnectionManager.GetNewConnection());
				if (sqlCurTransConn == null)
					throw new InvalidOperationException(@"Cannot execute the script since the current connection is not availabel or not of type " + typeof(SqlConnection));

				var fullResultSet = new List<DataTable>();

				Server server = null;
				ServerConnection innerExecutorConnection = null;

				innerExecutorConnection = new ServerConnection(sqlCurTransConn);

				// Each SqlInfoMessageEventArgs, such as PRINT output, is converted into
				// Due_EventArgs for the caller; without a handler these messages are not captured.
				if (messageHandler != null)
					innerExecutorConnection.InfoMessage += (sender, e) => messageHandler(sender, new Due_EventArgs(e));

				server = new Server(innerExecutorConnection);

				LogOnHandler(messageHandler, @"Start script execution");

				using (var reader = server.ConnectionContext.ExecuteReader
					(scriptContent))
				{
					LogOnHandler(messageHandler, @"Script executed, adding first resultset");
					
					var dt = reader.ToDataTable();
					fullResultSet.Add(dt);
					// NextResult moves to each following result set and returns false after the
					// last one, which ends the loop.
					while (reader.NextResult())
					{
						LogOnHandler(messageHandler, @"Adding another resultset");
						dt = reader.ToDataTable();
						fullResultSet.Add(dt);
					}
				}
				LogOnHandler(messageHandler, @"Completed script execution");
				return fullResultSet;
			}
			catch (Exception ex)
			{
				var msg = string.Format(
					"Error during script execution on DB '{0}' with the following content:\r\n{1}", sqlCurTransConn.DescribeConnection(), scriptContent);
				_log.Error(msg, ex);
				// The wrapped exception carries the full script text, so callers see which content
				// failed.
				throw new InvalidOperationException(msg, ex);
			}
			finally
			{
				// Disposed on both success and failure; the reader has already been closed by its
				// using block.
				if (sqlCurTransConn != null)
					sqlCurTransConn.Dispose();
			}
		}

		/// <summary>
		/// Progress text goes either to the caller's handler, with this manager as sender, or to
		/// the Info log when no handler is given, never to both.
		/// </summary>
		private void LogOnHandler(EventHandler<Due_EventArgs> messageHandler, string msg)
		{
			if (messageHandler != null)
				messageHandler(this, new Due_EventArgs(msg));
			else
				_log.Info(msg);
		}

		#endregion

		#region Implementation of Due_ICommand<FileInfo> and Due_ICommand<DirectoryInfo>

		public void Execute(FileInfo parameters)
		{
			if (parameters == null) throw new ArgumentNullException("parameters", @"Cannot execute a null file name");
			if (!parameters.Exists) throw new ArgumentException(@"The given script file doesn't exists: " + parameters);

			var content = File.ReadAllText(parameters.FullName);
			// An empty file returns here, before the connection manager is consulted or a
			// connection is opened.
			if (!content.HasContent()) { _log.Debug(string.Format("{0} is empty", parameters.FullName)); return; }
			
			SqlConnection innerExecutorConnection = null;

			var cmdIdx = 0;
			var exeEx = false;
			try
			{
				if (ConnectionManager == null)
					throw new InvalidOperationException("Cannot execute the file " + parameters + " without a valid connection manager");

				// The using variable and innerExecutorConnection refer to the same connection; the
				// outer variable lets the catch block describe the connection after the using
				// block has ended.
				using (var sqlCurTransConn = innerExecutorConnection = this.ConnectionManager.GetNewSqlConnection())
				{
					if (innerExecutorConnection == null)
						throw new InvalidOperationException("Cannot execute the file " + parameters + " since the current connection is not availabel or not of type " + typeof(SqlConnection));

					_log.Debug("Preparing processing sql file " + parameters.FullName);

					var innerConnection = new ServerConnection(innerExecutorConnection);
					var server = new Server(innerConnection);

					_log.Info("Start execution for " + parameters.FullName);

					// Sets the SMO statement timeout to 1200 seconds, that is 20 minutes, for this
					// file's script.
					server.ConnectionContext.StatementTimeout = 1200;
					server.ConnectionContext.ExecuteNonQuery(content);

					_log.Debug("Completed execution for " + parameters.FullName);
				}
			}
			catch (Exception ex)
			{
				var msg = string.Format(
					"Error during the preparation for execution of script file '{0}' on DB '{1}' at the fragment number {2}",
						parameters.FullName, innerExecutorConnection.DescribeConnection(), cmdIdx);
				if (!exeEx) _log.Error(msg, ex);
				throw new InvalidOperationException(msg, ex);
			}
		}

		public void Execute(DirectoryInfo parameters)
		{
			if (parameters == null) throw new ArgumentNullException("parameters", @"Cannot execute a null folder name");
			// A missing folder throws here, before the try block, so this exception is not
			// wrapped.
			if (!parameters.Exists) throw new ArgumentException(@"The given script folder doesn't exists: " + parameters);

			try
			{
				_log.Debug("Preparing processing sql folder " + parameters.FullName);
				if (!parameters.Exists)
				{
					_log.Debug("No scripting folder found at location " + parameters);
					return;
				}

				// Only the folder's top level is searched, and files are sorted by name as
				// strings; for example, 001_a.sql runs before 002_b.sql, but 10.sql runs before
				// 9.sql.
				var files = parameters.GetFiles(@"*.sql").OrderBy(f => f.Name).ToArray();
				if (files.Length == 0)
				{
					_log.Debug("No scripts file found at location " + parameters);
					return;
				}
				// The first failing file stops the loop, and files already run stay applied. Its
				// error is logged by Execute(FileInfo) and again in the catch below, and the
				// exception ends up wrapped twice.
				foreach (var file in files)
				{
					this.Execute(file);
				}
			}
			catch (Exception exc)
			{
				_log.Error("Error during execution of script files contained in folder " + parameters.FullName, exc);
				throw new InvalidOperationException("Error during execution of script files contained in folder " + parameters.FullName, exc);
			}
		}

		#endregion
	}
}
