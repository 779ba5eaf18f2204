/*
 * Backs up SQL Server databases to .bak files and restores them through the SMO Backup and Restore
 * objects. Progress, information, next-media and completion events from those objects are logged
 * and passed on to this manager's own subscribers. Every backup overload ends in ExecuteBackup,
 * which uses either the given file path or a timestamped file in the server's backup directory.
 * Every restore overload ends in the server-and-credentials ExecuteRestore, which moves the data
 * and log files into a "Data" folder, restores, and then verifies. CloneDatabase chains the two:
 * it drops the destination, backs up the source, restores that file under the new name and checks
 * the result.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Text.RegularExpressions;
using System.Threading;
using Due.Sys;
using log4net;
using Due.Utils;
using Microsoft.SqlServer.Management.Common;
using Microsoft.SqlServer.Management.Smo;

namespace Due.Data
{

    ///
    /// Creates a backup of a Sql Server DB as a file. Restores a DB from a backup file. Related code can be found
    /// at http://www.codeproject.com/KB/database/CsBackupRestore.aspx
    /// 
    public sealed class Due_SqlServerBackupRestoreManager : Due_BaseManager
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof (Due_SqlServerBackupRestoreManager));

        #region EventHandlers


        /// <summary>
        /// Backing delegates for the four public events, null while nobody subscribes. The private
        /// handlers below read them, and those handlers are attached to every Backup and Restore
        /// object created here.
        /// </summary>
        private ServerMessageEventHandler Complete_;
        private ServerMessageEventHandler Information_;
        private ServerMessageEventHandler NextMedia_;
        private PercentCompleteEventHandler PercentComplete_;

        /// <summary>
        /// Subscription is lock-free. Each attempt reads the current delegate and builds a combined
        /// one, and stores it only if the field still holds what was read. If another thread
        /// changed the field in between, the loop retries with the new value. This works because
        /// delegates are immutable, so no lock is needed.
        /// </summary>
        public event ServerMessageEventHandler Complete
        {
            add
            {
                ServerMessageEventHandler prevEventHandler;
                ServerMessageEventHandler newEventHandler;
                do
                {
                    // The field must be re-read on every pass; if it were read once outside the
                    // loop, a retry would keep comparing against a stale value and never succeed.
                    prevEventHandler = Complete_;
                    newEventHandler = (ServerMessageEventHandler) Delegate.Combine(prevEventHandler, value);
                } while (Interlocked.CompareExchange(ref Complete_, newEventHandler, prevEventHandler) !=
                         prevEventHandler);
            }
            remove
            {
                ServerMessageEventHandler prevEventHandler;
                ServerMessageEventHandler newEventHandler;
                do
                {
                    prevEventHandler = Complete_;
                    // Delegate.Remove returns the list unchanged when value is not subscribed, so
                    // removing an unknown handler just rewrites the same delegate.
                    newEventHandler = (ServerMessageEventHandler) Delegate.Remove(prevEventHandler, value);
                } while (Interlocked.CompareExchange(ref Complete_, newEventHandler, prevEventHandler) !=
                         prevEventHandler);
            }
        }


        /// <summary>
        /// Same compare-exchange pattern as Complete, applied to the Information_ field.
        /// </summary>
        public event ServerMessageEventHandler Information
        {
            add
            {
                ServerMessageEventHandler prevEventHandler;
                ServerMessageEventHandler newEventHandler;
                do
                {
                    prevEventHandler = Information_;
                    newEventHandler = (ServerMessageEventHandler) Delegate.Combine(prevEventHandler, value);
                } while (Interlocked.CompareExchange(ref Information_, newEventHandler, prevEventHandler) !=
                         prevEventHandler);
            }
            remove
            {
                ServerMessageEventHandler prevEventHandler;
                ServerMessageEventHandler newEventHandler;
                do
                {
                    prevEventHandler = Information_;
                    newEventHandler = (ServerMessageEventHandler) Delegate.Remove(prevEventHandler, value);
                } while (Interlocked.CompareExchange(ref Information_, newEventHandler, prevEventHandler) !=
                         prevEventHandler);
            }
        }

        /// <summary>
        /// Same compare-exchange pattern, for the NextMedia_ field.
        /// </summary>
        public event ServerMessageEventHandler NextMedia
        {
            add
            {
                ServerMessageEventHandler prevEventHandler;
                ServerMessageEventHandler newEventHandler;
                do
                {
                    prevEventHandler = NextMedia_;
                    newEventHandler = (ServerMessageEventHandler) Delegate.Combine(prevEventHandler, value);
                } while (Interlocked.CompareExchange(ref NextMedia_, newEventHandler, prevEventHandler) !=
                         prevEventHandler);
            }
            remove
            {
                ServerMessageEventHandler prevEventHandler;
                ServerMessageEventHandler newEventHandler;
                do
                {
                    prevEventHandler = NextMedia_;
                    newEventHandler = (ServerMessageEventHandler) Delegate.Remove(prevEventHandler, value);
                } while (Interlocked.CompareExchange(ref NextMedia_, newEventHandler, prevEventHandler) !=
                         prevEventHandler);
            }
        }

        /// <summary>
        /// Same pattern, but the delegate type is PercentCompleteEventHandler, so progress
        /// subscribers get the percentage arguments.
        /// </summary>
        public event PercentCompleteEventHandler PercentComplete
        {
            add
            {
                PercentCompleteEventHandler prevEventHandler;
                PercentCompleteEventHandler newEventHandler;
                do
                {
                    prevEventHandler = PercentComplete_;
                    newEventHandler = (PercentCompleteEventHandler) Delegate.Combine(prevEventHandler, value);
                } while (Interlocked.CompareExchange(ref PercentComplete_, newEventHandler, prevEventHandler) !=
                         prevEventHandler);
            }
            remove
            {
                PercentCompleteEventHandler prevEventHandler;
                PercentCompleteEventHandler newEventHandler;
                do
                {
                    prevEventHandler = PercentComplete_;
                    newEventHandler = (PercentCompleteEventHandler) Delegate.Remove(prevEventHandler, value);
                } while (Interlocked.CompareExchange(ref PercentComplete_, newEventHandler, prevEventHandler) !=
                         prevEventHandler);
            }
        }

        /// <summary>
        /// Attached to each SMO Backup or Restore. It logs the percentage at debug level and then
        /// raises PercentComplete with the original sender and arguments, so subscribers see the
        /// SMO object as sender.
        /// </summary>
        private void backupMgr_PercentComplete(object sender, PercentCompleteEventArgs e)
        {
            if (e != null)
            {
                if (_log.IsDebugEnabled)
                {
                    _log.DebugFormat("PercentComplete: {0}%", e.Percent);
                }
            }

            if (PercentComplete_ != null)
            {
                PercentComplete_(sender, e);
            }
        }

        /// <summary>
        /// Logs the server message carried in e.Error and forwards it unchanged to Information
        /// subscribers.
        /// </summary>
        private void backupMgr_Information(object sender, ServerMessageEventArgs e)
        {
            if (e != null)
            {
                if (_log.IsDebugEnabled)
                {
                    _log.DebugFormat("Information: {0}", (e.Error));
                }
            }

            if (Information_ != null)
            {
                Information_(sender, e);
            }
        }

        /// <summary>
        /// Raised once the SMO operation finishes; the message is logged and forwarded to Complete
        /// subscribers.
        /// </summary>
        private void backupMgr_Complete(object sender, ServerMessageEventArgs e)
        {
            if (e != null)
            {
                if (_log.IsDebugEnabled)
                {
                    _log.DebugFormat("Complete: {0}", (e.Error));
                }
            }
            if (Complete_ != null)
            {
                Complete_(sender, e);
            }
        }

        /// <summary>
        /// Forwards SMO requests for the next backup medium to NextMedia subscribers after logging
        /// them.
        /// </summary>
        private void backupMgr_NextMedia(object sender, ServerMessageEventArgs e)
        {
            if (e != null)
            {
                if (_log.IsDebugEnabled)
                {
                    _log.DebugFormat("NextMedia: {0}", (e.Error));
                }
            }

            if (NextMedia_ != null)
            {
                NextMedia_(sender, e);
            }
        }
        #endregion

        /// <summary>
        /// Builds a connection from the string and disposes it once the backup call returns; the
        /// database name is given explicitly rather than read from the connection.
        /// </summary>
        public string ExecuteFullBackup(string connectionString, string dbName, string targetFilePath)
        {
            using (var conn = new SqlConnection(connectionString))
            {
                return ExecuteFullBackup(conn, dbName, targetFilePath);
            }
        }

        /// <summary>
        /// The database name comes from the connection itself, and the null target makes
        /// ExecuteBackup write a timestamped file into the server's backup directory.
        /// </summary>
        public string ExecuteFullBackup(SqlConnection conn)
        {
            if (conn == null)
            {
                throw new ArgumentNullException("conn", "Cannot use a null connection");
            }
            var dbName = conn.GetDbName();
            return ExecuteFullBackup(conn, dbName, null);
        }

        public string ExecuteFullBackup(SqlConnection conn, string targetFilePath)
        {
            if (conn == null)
            {
                throw new ArgumentNullException("conn", "Cannot use a null connection");
            }
            var dbName = conn.GetDbName();
            return ExecuteFullBackup(conn, dbName, targetFilePath);
        }

        /// <summary>
        /// Wraps the ADO.NET connection in an SMO ServerConnection and Server so SMO runs on the
        /// same connection. It returns the path the backup was written to.
        /// </summary>
        public string ExecuteFullBackup(SqlConnection conn, string dbName, string targetFilePath)
        {
            if (conn == null)
            {
                throw new ArgumentNullException("conn", "Cannot use a null connection");
            }

            _log.Info("ExecuteFullBackup: executing backup on connection " + conn.DescribeConnection());

            var sqlServerConnection = new ServerConnection(conn);
            var sqlServerInstance = new Server(sqlServerConnection);

            var backedUpFilePath = ExecuteFullBackup(conn, sqlServerInstance, dbName, targetFilePath);
            _log.Info("ExecuteFullBackup: executed backup on connection '" + conn.DescribeConnection() + "':" + backedUpFilePath);
            return backedUpFilePath;
        }

        /// <summary>
        /// Full-backup defaults: no log truncation, not incremental, stop on the first error,
        /// checksum on, compression on.
        /// </summary>
        public string ExecuteFullBackup(SqlConnection conn, Server sqlServerInstance, string dbName,
                                        string targetFilePath)
        {
            return ExecuteBackup(conn, sqlServerInstance, dbName, targetFilePath,
                                 BackupTruncateLogType.NoTruncate, false, false,
                                 true, BackupCompressionOptions.On);
        }

        /// <summary>
        /// Validates the inputs, subscribes this manager's handlers to a new Backup, chooses the
        /// destination file and sets the options. It then runs the backup synchronously and returns
        /// the destination path. For example, dbName "Sales" with no target gives the server
        /// BackupDirectory joined with "Sales_" plus the compact timestamp and ".bak".
        /// </summary>
        public string ExecuteBackup(SqlConnection conn, Server sqlServerInstance, string dbName,
                                    string targetFilePath, BackupTruncateLogType logTruncation, bool incremental,
                                    bool continueAfterError, bool checksum, BackupCompressionOptions compressionOption)
        {
            if (conn == null)
            {
                throw new ArgumentNullException("conn", "Cannot use a null connection");
            }
            if (sqlServerInstance == null)
            {
                throw new ArgumentNullException("sqlServerInstance", "Cannot use a null Sql Server Instance");
            }

            if (!dbName.HasContent())
            {
                throw new ArgumentException("Cannot execute a backup without a valid DB name", "dbName");
            }

            _log.InfoFormat("Database to backup = {0}\\{1} ", conn.DataSource, dbName);

            // A fresh Backup per call keeps settings and devices from leaking between backups; the
            // handlers are subscribed per instance.
            var backupMgr = new Backup();

            // Add Delegates for event handling.
            backupMgr.Information += backupMgr_Information;
            backupMgr.PercentComplete += backupMgr_PercentComplete;
            backupMgr.NextMedia += backupMgr_NextMedia;
            backupMgr.Complete += backupMgr_Complete;

            string backupDestinationPath;
            if (targetFilePath.HasContent())
            {
                _log.InfoFormat("targetFilePath=" + targetFilePath);
                backupDestinationPath = targetFilePath;
            }
            else
            {                
                _log.InfoFormat("targetFilePath was not specified, backupping on default folder");                
                // BackupDirectory is the server's configured folder, so the resulting path is as
                // seen by the SQL Server machine, not necessarily by this process.
                var backupDir = new DirectoryInfo(sqlServerInstance.BackupDirectory);
                var fileName = string.Format("{0}_{1}.bak", dbName, DateTime.Now.GetCompactReverseDateTime());
                backupDestinationPath = Path.Combine(backupDir.FullName, fileName);
            }

            // A single file device receives the whole backup.
            backupMgr.Devices.AddDevice(backupDestinationPath, DeviceType.File);
            _log.InfoFormat("Added backup device " + backupDestinationPath);

            backupMgr.Database = dbName;

//do full backup
            backupMgr.Action = BackupActionType.Database;

            backupMgr.LogTruncation = logTruncation;

            backupMgr.Incremental = incremental;
//for recovering from errors            
            backupMgr.ContinueAfterError = continueAfterError;
//Do verify after backup. can make it slow.
            backupMgr.Checksum = checksum;

            backupMgr.CompressionOption = compressionOption;


            _log.InfoFormat("Starting backup {0}\\{1} ", conn.DataSource, dbName);
            // Blocks until the server finishes; the event handlers fire on the way, and any server
            // error surfaces here as an exception.
            backupMgr.SqlBackup(sqlServerInstance);
            _log.InfoFormat("Completed backup {0}\\{1} ", conn.DataSource, dbName);

            return backupDestinationPath;
        }

        public void ExecuteFullBackupAllLegacyDatabases(SqlConnection conn, string targetFilePath)
        {
            // Matches names that start with "DD_", case-sensitively: "DD_Orders" is backed up,
            // "dd_Orders" and "X_DD_Orders" are not.
            var dbNameRegex = new Regex(@"^(DD_)");
            ExecuteFullBackupDatabases(conn, dbNameRegex, targetFilePath);
        }

        /// <summary>
        /// Lists every database on the server via GetDBNames, which opens the connection if it is
        /// closed, and backs up each matching name one after another. An exception stops the loop,
        /// and backups already written stay in place. The same targetFilePath goes to every
        /// database; null gives each its own timestamped file.
        /// </summary>
        public void ExecuteFullBackupDatabases(SqlConnection conn, Regex nameMatchRegex, string targetFilePath)
        {
            if (conn == null)
            {
                throw new ArgumentNullException("conn", "Cannot use a null connection");
            }
            if (nameMatchRegex == null)
            {
                throw new ArgumentNullException("nameMatchRegex", "Cannot use a null name regular expression");
            }

            _log.DebugFormat("All the databases with a name that matches the regular expression '{0}' will be backuped...", nameMatchRegex);
            var dbNames = GetDBNames(conn);
            foreach (var dbName in dbNames)
            {
                if(nameMatchRegex.IsMatch(dbName))
                {
                    _log.InfoFormat("Starting backup of DB '{0}'...", dbName);
                    ExecuteFullBackup(conn, dbName, targetFilePath);
                    _log.InfoFormat("Completed backup of DB '{0}'", dbName);
                }
            }
            _log.DebugFormat("Completed backup of all databases with a name that matches the regular expression '{0}'", nameMatchRegex);
        }

        /// <summary>
        /// Only the server, user name and password parsed from the connection string are used; the
        /// connection's own database name is ignored in favour of dbName. If the string cannot be
        /// parsed, an InvalidOperationException is thrown.
        /// </summary>
        public string ExecuteRestore(SqlConnection conn, string dbName, string sourceFilePath)
        {
            string server, connectionDbName, username, password;
            if (!Due_DbUtils.TryParseSqlConnectionString(conn.ConnectionString, out server, out connectionDbName, out username, out password))
            {
                throw new InvalidOperationException("Cannot retrieve information from existing connection");
            }
            return ExecuteRestore(server,dbName,username, password, sourceFilePath);            
        }

        /// <summary>
        /// Gets an SMO Server from Due_SmoUtils.CreateDatabaseIfNeeded, reads the logical file
        /// names stored in the backup and relocates them. It then restores over the target,
        /// verifies the backup media and returns SMO's verification message, which callers such as
        /// CloneDatabase treat as a failure when it is non-empty.
        /// </summary>
        public string  ExecuteRestore(string server, string dbName, string username, string password, string sourceFilePath)
        {
            // The password is replaced by asterisks before the call is logged.
            Due_LogUtils.LogMethodCall(_log, (server), (dbName), (username), ("********"), (sourceFilePath));
            string errorMessage;
            var serverInstance = Due_SmoUtils.CreateDatabaseIfNeeded(server, dbName, username, password);

            _log.InfoFormat("Preparing restore for database with name {0} ", dbName);            
            var dbRestoreMgr = new Restore();

            // Add Delegates for event handling.
            dbRestoreMgr.Information += backupMgr_Information;
            dbRestoreMgr.PercentComplete += backupMgr_PercentComplete;
            dbRestoreMgr.NextMedia += backupMgr_NextMedia;
            dbRestoreMgr.Complete += backupMgr_Complete;


            _log.InfoFormat("Adding file {1} to database with name {0} ", dbName, sourceFilePath);
            var backupDevice = new BackupDeviceItem(sourceFilePath, DeviceType.File);
            dbRestoreMgr.Devices.Add(backupDevice);

            dbRestoreMgr.Database = dbName;
            dbRestoreMgr.Action = RestoreActionType.Database;

            // Lets the restore overwrite an existing database of that name, including one just
            // created by CreateDatabaseIfNeeded, even if the backup came from a different
            // database.
            dbRestoreMgr.ReplaceDatabase = true;
//for recovering from errors            
            dbRestoreMgr.ContinueAfterError = false;

            // The data folder is derived from the backup file's location. If the backup folder is
            // a drive root, Parent is null and the next line throws. The folder is not created
            // here.
            var backupDir = new FileInfo(sourceFilePath).Directory;
            // from F:\My Documents\My SQL Server\Backup\SomeDataBase\FULL\ 
            // to F:\My Documents\My SQL Server\Backup\SomeDataBase\Data

            var destDir = new DirectoryInfo(Path.Combine(backupDir.Parent.FullName, "Data"));

            _log.InfoFormat("Backup for database with name {0} will be restored on path {1}", dbName, destDir);

            // The physical files are named after the target database, so restoring one backup
            // under two names gives each its own .mdf and .ldf.
            var mdfPath = Path.Combine(destDir.FullName, dbName + ".mdf");
            _log.InfoFormat("Backup for database with name {0} will use MDF file {1}", dbName, mdfPath);
            var ldfPath = Path.Combine(destDir.FullName, dbName + ".ldf");
            _log.InfoFormat("Backup for database with name {0} will use LDF file {1}", dbName, ldfPath);

            // ReadFileList returns one row per file in the backup with the logical name in column
            // 0. The code takes row 0 as the data file and row 1 as the log file, so a backup with
            // fewer than two files throws here, and only these two files are relocated.
            var restoreDetails = dbRestoreMgr.ReadFileList(serverInstance);
            //Logical name of default data file used by restored DB.
            var dataFileLogicalName = restoreDetails.Rows[0][0].ToString();
            _log.InfoFormat("Backup for database with name {0} will use dataFileLogicalName = {1}", dbName, dataFileLogicalName);
            //Logical name of default log file used by restored DB.
            var logFileLogicalName = restoreDetails.Rows[1][0].ToString();
            _log.InfoFormat("Backup for database with name {0} will use logFileLogicalName = {1}", dbName, logFileLogicalName);

            dbRestoreMgr.RelocateFiles.Add(new RelocateFile(dataFileLogicalName, mdfPath));
            dbRestoreMgr.RelocateFiles.Add(new RelocateFile(logFileLogicalName, ldfPath));

            //Do restore
            _log.InfoFormat("Starting restoring database with name {0}...", dbName);
            // Runs synchronously on the server; the shared handlers report progress and completion
            // during the call.
            dbRestoreMgr.SqlRestore(serverInstance);

            _log.InfoFormat("Database with name {0} restored. Verifying...",dbName);
            //Verify restore
            dbRestoreMgr.SqlVerify(serverInstance, out errorMessage);

            _log.InfoFormat("Database with name {0} restored. Optional error message returned by SMO is = {1}", dbName, errorMessage);

            // Pooled connections opened before the database was replaced are discarded so later
            // connections start fresh.
            SqlConnection.ClearAllPools();
            return errorMessage;
        }


        /// <summary>
        /// Only the connection string of this connection is used downstream; it is never opened
        /// here.
        /// </summary>
        public string ExecuteRestore(string connectionString, string dbName, string sourceFilePath)
        {
            var conn = new SqlConnection(connectionString);
            return ExecuteRestore(conn, dbName, sourceFilePath);
        }

        /// <summary>
        /// The target database name is the one in the connection string, so the backup is restored
        /// over that database.
        /// </summary>
        public string ExecuteRestore(string connectionString, string sourceFilePath)
        {
            var conn = new SqlConnection(connectionString);
            return ExecuteRestore(conn, conn.GetDbName(), sourceFilePath);
        }

       

        /// <summary>
        /// Opens the connection if it is closed and leaves it open for the caller. It returns the
        /// names of every database SMO lists on the server, system databases included.
        /// </summary>
        public string[] GetDBNames(SqlConnection conn)
        {
            if (conn == null)
            {
                throw new ArgumentNullException("conn", "Cannot use a null connection");
            }

            if (conn.State != ConnectionState.Open)
            {
                conn.Open();
            }

            var sqlServerConnection = new ServerConnection(conn);
            var sqlServerInstance = new Server(sqlServerConnection);
            var dbNames = new List<string>();
            foreach (Database db in sqlServerInstance.Databases)
            {
                dbNames.Add(db.Name);
            }
            return dbNames.ToArray();
        }

        /// <summary>
        /// Copies a database on the same server by backing it up to a timestamped file in the
        /// server's backup directory and restoring that file under destinationDbName. The restored
        /// files go into a "Data" folder beside the backup directory's parent. After the restore it
        /// checks that verification returned no message and that a database with exactly the
        /// requested name exists.
        /// </summary>
        public Database CloneDatabase(SqlConnection conn, string sourceDbName, string destinationDbName)
        {
            if (conn == null)
            {
                throw new ArgumentNullException("conn", "Cannot clone a database without a valid connection");
            }
            if (!sourceDbName.HasContent())
            {
                throw new ArgumentException("Cannot clone a database without a valid source name", "sourceDbName");
            }
            if (!destinationDbName.HasContent())
            {
                throw new ArgumentException("Cannot clone the database '" + sourceDbName + "' without a valid destination name", "destinatioDbName");
            }

            if (conn.State != ConnectionState.Open)
            {
                conn.Open();
            }

            // Any existing destination is removed first, so the restore starts from the database
            // that CreateDatabaseIfNeeded makes.
            conn.DropDatabaseIfExists(destinationDbName);

            // The rest of the clone runs on the connection returned here, and it is opened if
            // necessary before the backup.
            conn = conn.GetNewSqlConnection();
            
            if (conn.State != ConnectionState.Open)
            {
                conn.Open();
            }

            // The null target makes the backup go to the server's default backup directory, which
            // also decides where the restored files land.
            var backupFilePath = ExecuteFullBackup(conn, sourceDbName, null);
            _log.Info("CloneDatabase: backupFilePath=" + backupFilePath);
            _log.Info("CloneDatabase: backupFilePath=" + backupFilePath);
            var errorMessage = ExecuteRestore(conn, destinationDbName, backupFilePath);
            _log.Info("CloneDatabase: errorMessage=" + errorMessage);
            // Any verification message is treated as a failure; the restored database is left in
            // place when this throws.
            if (errorMessage.HasContent())
            {
                throw new InvalidOperationException(errorMessage);
            }

            var clonedDatabase = conn.FindDatabaseByName(destinationDbName);
            if (clonedDatabase == null)
            {
                throw new InvalidOperationException("Cannot find cloned database " + destinationDbName);
            }

            // The name lookup and this exact comparison must both pass before the SMO Database for
            // the new copy is returned.
            if (clonedDatabase.Name != destinationDbName)
            {
                throw new InvalidOperationException(
                    string.Format("Destination DB name '{0}' is different from the requested name '{1}'",
                                  clonedDatabase.Name, destinationDbName));
            }


            return clonedDatabase;
        }
    }
}
