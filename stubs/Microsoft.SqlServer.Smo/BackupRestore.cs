// Stands in for Microsoft.SqlServer.Management.Smo.Backup, Restore and their devices, relocations and enums (SMO):
// BACKUP DATABASE ... TO DISK, RESTORE DATABASE ... FROM DISK WITH MOVE, RESTORE FILELISTONLY / VERIFYONLY sent to
// the server; the server's messages come back as Information, PercentComplete ("N percent processed.") and Complete.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.SqlServer.Management.Common;

namespace Microsoft.SqlServer.Management.Smo
{
    public delegate void PercentCompleteEventHandler(object sender, PercentCompleteEventArgs e);

    public class PercentCompleteEventArgs : ServerMessageEventArgs
    {
        public PercentCompleteEventArgs(SqlError error, int percent) : base(error) { Percent = percent; }

        public int Percent { get; private set; }

        public string Message { get { return Error == null ? null : Error.Message; } }
    }

    public enum DeviceType { LogicalDevice = 0, Tape = 1, File = 2, Pipe = 3, VirtualDevice = 4, Url = 5 }
    public enum BackupActionType { Database = 0, Files = 1, Log = 2 }
    public enum RestoreActionType { Database = 0, Files = 1, OnlinePage = 2, OnlineFiles = 3, Log = 4 }
    public enum BackupTruncateLogType { TruncateOnly = 0, NoTruncate = 1, Truncate = 2 }
    public enum BackupCompressionOptions { Default = 0, On = 1, Off = 2 }

    public sealed class BackupDeviceItem
    {
        public BackupDeviceItem(string name, DeviceType deviceType) { Name = name; DeviceType = deviceType; }

        public string Name { get; set; }
        public DeviceType DeviceType { get; set; }
    }

    public sealed class BackupDeviceList : List<BackupDeviceItem>
    {
        public void AddDevice(string name, DeviceType deviceType) { Add(new BackupDeviceItem(name, deviceType)); }
    }

    public sealed class RelocateFile
    {
        public RelocateFile(string logicalFileName, string physicalFileName)
        {
            LogicalFileName = logicalFileName;
            PhysicalFileName = physicalFileName;
        }

        public string LogicalFileName { get; set; }
        public string PhysicalFileName { get; set; }
    }

    public abstract class BackupRestoreBase
    {
        private static readonly Regex PercentMessage = new Regex(@"^\s*(\d+)\s+percent processed", RegexOptions.IgnoreCase);

        protected BackupRestoreBase() { Devices = new BackupDeviceList(); }

        public BackupDeviceList Devices { get; private set; }
        public string Database { get; set; }
        public bool ContinueAfterError { get; set; }
        public bool Checksum { get; set; }

        public event ServerMessageEventHandler Information;
        public event PercentCompleteEventHandler PercentComplete;
        public event ServerMessageEventHandler NextMedia;
        public event ServerMessageEventHandler Complete;

        /// <summary>'FROM'/'TO' device list: DISK = @dev0, DISK = @dev1 ... (file devices only).</summary>
        internal string DeviceClause(List<SqlParameter> parameters)
        {
            if (Devices.Count == 0) throw new InvalidOperationException("No backup device was given");
            var sb = new StringBuilder();
            foreach (var d in Devices)
            {
                if (d.DeviceType != DeviceType.File) throw new NotSupportedException("Only file backup devices are supported: " + d.DeviceType);
                var p = new SqlParameter("@dev" + parameters.Count, d.Name);
                parameters.Add(p);
                if (sb.Length > 0) sb.Append(", ");
                sb.Append("DISK = ").Append(p.ParameterName);
            }
            return sb.ToString();
        }

        /// <summary>Runs the statement, handing the server's messages on as events; Complete comes with the last one.</summary>
        internal void Run(Server server, string sql, List<SqlParameter> parameters)
        {
            if (server == null) throw new ArgumentNullException("server");
            SqlError last = null;
            SqlInfoMessageEventHandler onMessage = (s, e) =>
            {
                foreach (SqlError err in e.Errors)
                {
                    last = err;
                    var m = PercentMessage.Match(err.Message);
                    if (m.Success)
                    {
                        if (PercentComplete != null) PercentComplete(this, new PercentCompleteEventArgs(err, int.Parse(m.Groups[1].Value)));
                    }
                    else if (Information != null) Information(this, new ServerMessageEventArgs(err));
                }
            };
            server.ConnectionContext.InfoMessage += onMessage;
            try
            {
                using (var cmd = server.ConnectionContext.NewCommand(sql, parameters.ToArray()))
                    cmd.ExecuteNonQuery();
            }
            finally
            {
                server.ConnectionContext.InfoMessage -= onMessage;
            }
            if (Complete != null) Complete(this, new ServerMessageEventArgs(last));
        }
    }

    public sealed class Backup : BackupRestoreBase
    {
        public Backup() { LogTruncation = BackupTruncateLogType.Truncate; }

        public BackupActionType Action { get; set; }
        public BackupTruncateLogType LogTruncation { get; set; }
        public bool Incremental { get; set; }
        public BackupCompressionOptions CompressionOption { get; set; }

        public void SqlBackup(Server srv)
        {
            var parameters = new List<SqlParameter> { new SqlParameter("@db", Database) };
            var sql = new StringBuilder(Action == BackupActionType.Log ? "BACKUP LOG @db TO " : "BACKUP DATABASE @db TO ");
            sql.Append(DeviceClause(parameters));
            var options = new List<string> { "STATS = 10" };
            if (Incremental) options.Add("DIFFERENTIAL");
            if (Checksum) options.Add("CHECKSUM");
            if (ContinueAfterError) options.Add("CONTINUE_AFTER_ERROR");
            if (Action == BackupActionType.Log && LogTruncation == BackupTruncateLogType.NoTruncate) options.Add("NO_TRUNCATE");
            sql.Append(" WITH ").Append(string.Join(", ", options));
            Run(srv, sql.ToString(), parameters);
        }
    }

    public sealed class Restore : BackupRestoreBase
    {
        public Restore() { RelocateFiles = new List<RelocateFile>(); }

        public RestoreActionType Action { get; set; }
        public bool ReplaceDatabase { get; set; }
        public List<RelocateFile> RelocateFiles { get; private set; }

        /// <summary>The files of the backup set (RESTORE FILELISTONLY): LogicalName, PhysicalName, Type, ...</summary>
        public DataTable ReadFileList(Server srv)
        {
            var parameters = new List<SqlParameter>();
            var table = new DataTable("FileList");
            using (var cmd = srv.ConnectionContext.NewCommand("RESTORE FILELISTONLY FROM " + DeviceClause(parameters), parameters.ToArray()))
            using (var reader = cmd.ExecuteReader())
                table.Load(reader);
            return table;
        }

        public void SqlRestore(Server srv)
        {
            var parameters = new List<SqlParameter> { new SqlParameter("@db", Database) };
            var sql = new StringBuilder(Action == RestoreActionType.Log ? "RESTORE LOG @db FROM " : "RESTORE DATABASE @db FROM ");
            sql.Append(DeviceClause(parameters));
            var options = new List<string> { "STATS = 10" };
            if (ReplaceDatabase) options.Add("REPLACE");
            if (Checksum) options.Add("CHECKSUM");
            if (ContinueAfterError) options.Add("CONTINUE_AFTER_ERROR");
            foreach (var r in RelocateFiles)
            {
                var l = new SqlParameter("@move" + parameters.Count, r.LogicalFileName);
                parameters.Add(l);
                var p = new SqlParameter("@move" + parameters.Count, r.PhysicalFileName);
                parameters.Add(p);
                options.Add("MOVE " + l.ParameterName + " TO " + p.ParameterName);
            }
            sql.Append(" WITH ").Append(string.Join(", ", options));
            Run(srv, sql.ToString(), parameters);
        }

        /// <summary>RESTORE VERIFYONLY: true when the backup set is valid, else false with the server's message.</summary>
        public bool SqlVerify(Server srv, out string errorMessage)
        {
            var parameters = new List<SqlParameter>();
            try
            {
                using (var cmd = srv.ConnectionContext.NewCommand("RESTORE VERIFYONLY FROM " + DeviceClause(parameters), parameters.ToArray()))
                    cmd.ExecuteNonQuery();
                errorMessage = null;
                return true;
            }
            catch (SqlException ex)
            {
                errorMessage = ex.Message;
                return false;
            }
        }
    }
}
