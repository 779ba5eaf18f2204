// Stands in for Microsoft.SqlServer.Management.Smo.Server, Database and DatabaseCollection (SMO): the database list
// comes from sys.databases, creating and dropping a database are CREATE DATABASE / DROP DATABASE, all on the
// server connection's SqlConnection.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using Microsoft.SqlServer.Management.Common;

namespace Microsoft.SqlServer.Management.Smo
{
    public class Server
    {
        public Server(ServerConnection serverConnection)
        {
            if (serverConnection == null) throw new ArgumentNullException("serverConnection");
            ConnectionContext = serverConnection;
            Databases = new DatabaseCollection(this);
        }

        public ServerConnection ConnectionContext { get; private set; }

        public DatabaseCollection Databases { get; private set; }

        public string Name { get { return ConnectionContext.SqlConnectionObject.DataSource; } }

        /// <summary>The server's default backup folder: the Backup folder beside the master database's file.</summary>
        public string BackupDirectory
        {
            get
            {
                using (var cmd = ConnectionContext.NewCommand("SELECT filename FROM master.dbo.sysdatabases WHERE name = @name", new SqlParameter("@name", "master")))
                {
                    var masterFile = (string)cmd.ExecuteScalar();
                    return Path.Combine(Path.GetDirectoryName(masterFile), "Backup");
                }
            }
        }

        /// <summary>Ends the sessions using the database (KILL of each process sysprocesses lists for it).</summary>
        public void KillAllProcesses(string databaseName)
        {
            var spids = new List<short>();
            using (var cmd = ConnectionContext.NewCommand("SELECT spid FROM master.dbo.sysprocesses WHERE dbid = DB_ID(@name) AND spid <> @@SPID", new SqlParameter("@name", databaseName)))
            using (var reader = cmd.ExecuteReader())
                while (reader.Read()) spids.Add(Convert.ToInt16(reader.GetValue(0)));
            foreach (var spid in spids)
                using (var cmd = ConnectionContext.NewCommand("KILL " + spid))
                    cmd.ExecuteNonQuery();
        }

        public override string ToString() { return "[" + Name + "]"; }
    }

    public sealed class DatabaseCollection : IEnumerable
    {
        private readonly Server _server;

        internal DatabaseCollection(Server server) { _server = server; }

        private List<string> Names()
        {
            var names = new List<string>();
            using (var cmd = _server.ConnectionContext.NewCommand("SELECT name FROM sys.databases ORDER BY database_id"))
            using (var reader = cmd.ExecuteReader())
                while (reader.Read()) names.Add(reader.GetString(0));
            return names;
        }

        /// <summary>The database of that name (case-insensitive), or null.</summary>
        public Database this[string name]
        {
            get
            {
                foreach (var n in Names())
                    if (string.Equals(n, name, StringComparison.OrdinalIgnoreCase)) return new Database(_server, n);
                return null;
            }
        }

        public int Count { get { return Names().Count; } }

        public IEnumerator GetEnumerator()
        {
            foreach (var n in Names()) yield return new Database(_server, n);
        }
    }

    public class Database
    {
        public Database(Server server, string name)
        {
            if (server == null) throw new ArgumentNullException("server");
            Parent = server;
            Name = name;
        }

        public Server Parent { get; private set; }

        public string Name { get; private set; }

        public void Create()
        {
            using (var cmd = Parent.ConnectionContext.NewCommand("CREATE DATABASE " + QuoteName(Name)))
                cmd.ExecuteNonQuery();
        }

        public void Drop()
        {
            using (var cmd = Parent.ConnectionContext.NewCommand("DROP DATABASE " + QuoteName(Name)))
                cmd.ExecuteNonQuery();
        }

        internal static string QuoteName(string name) { return "[" + name.Replace("]", "]]") + "]"; }

        public override string ToString() { return QuoteName(Name); }
    }
}
