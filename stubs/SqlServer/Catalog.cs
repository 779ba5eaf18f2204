// Stand-in for SQL Server (see Program.cs): the server's databases. Each database is one SQLite file
// <data>/<Name>.sqlite; a database that has a schema file (<Name>.schema.sql found under the schema folders) is
// created from it the first time it is opened or created. master, tempdb, model and msdb always exist.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed class Catalog
    {
        public static Catalog Instance;
        public static readonly string[] SystemDatabases = { "master", "tempdb", "model", "msdb" };

        public readonly string DataDir;
        // A database may have several schema files of the same name (parts sharing one database): all are run, in path order.
        readonly Dictionary<string, List<string>> _schemas = new Dictionary<string, List<string>>(StringComparer.OrdinalIgnoreCase);
        public readonly object Lock = new object();

        public Catalog(string dataDir, IEnumerable<string> schemaDirs)
        {
            DataDir = Path.GetFullPath(dataDir);
            Directory.CreateDirectory(DataDir);
            foreach (var dir in schemaDirs)
                if (Directory.Exists(dir)) FindSchemas(dir);
        }

        void FindSchemas(string dir)
        {
            foreach (var f in Directory.GetFiles(dir, "*.schema.sql"))
            {
                string name = Path.GetFileName(f);
                name = name.Substring(0, name.Length - ".schema.sql".Length);
                if (!_schemas.ContainsKey(name)) _schemas[name] = new List<string>();
                if (!_schemas[name].Contains(f)) { _schemas[name].Add(f); _schemas[name].Sort(StringComparer.Ordinal); }
            }
            foreach (var d in Directory.GetDirectories(dir))
            {
                string n = Path.GetFileName(d);
                if (n == "bin" || n == "obj" || n.StartsWith(".")) continue;
                FindSchemas(d);
            }
        }

        public IEnumerable<string> SchemaNames { get { return _schemas.Keys; } }

        readonly Dictionary<string, int> _generation = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Changes when a database's file is replaced (RESTORE) or removed (DROP): sessions then reopen it.</summary>
        public int GenerationOf(string name)
        {
            lock (Lock) { int g; return _generation.TryGetValue(name ?? "", out g) ? g : 0; }
        }

        void Bump(string name)
        {
            int g;
            _generation.TryGetValue(name, out g);
            _generation[name] = g + 1;
        }

        /// <summary>The database name a backup file was made from.</summary>
        public static string LogicalName(string backup)
        {
            try
            {
                using (var db = new SqliteDb(backup, false))
                {
                    var r = db.Run("SELECT name FROM \"__dbinfo\"", null);
                    if (r.Rows.Count > 0) return (string)r.Rows[0][0];
                }
            }
            catch (SqliteError) { }
            return Path.GetFileNameWithoutExtension(backup);
        }

        string FileOf(string name)
        {
            foreach (var f in Directory.GetFiles(DataDir, "*.sqlite"))
                if (string.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase)) return f;
            return null;
        }

        static bool IsSystem(string name) { return SystemDatabases.Any(s => s.Equals(name, StringComparison.OrdinalIgnoreCase)); }

        /// <summary>All databases: system ones, those with a file, those a schema declares; in a stable order.</summary>
        public List<string> Names()
        {
            lock (Lock)
            {
                var names = new List<string>(SystemDatabases);
                var rest = new SortedSet<string>(StringComparer.OrdinalIgnoreCase);
                foreach (var f in Directory.GetFiles(DataDir, "*.sqlite")) rest.Add(Path.GetFileNameWithoutExtension(f));
                foreach (var s in _schemas.Keys) rest.Add(s);
                foreach (var n in rest) if (!IsSystem(n)) names.Add(n);
                return names;
            }
        }

        public object DatabaseId(string name)
        {
            if (name == null) return null;
            name = name.Trim().TrimStart('[').TrimEnd(']');
            var names = Names();
            int i = names.FindIndex(n => n.Equals(name, StringComparison.OrdinalIgnoreCase));
            return i < 0 ? null : (object)(long)(i + 1);
        }

        public string CanonicalName(string name)
        {
            return Names().FirstOrDefault(n => n.Equals(name, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>Opens a database, creating it (from its schema, if it has one) when it has no file yet.</summary>
        public SqliteDb Open(string name)
        {
            lock (Lock)
            {
                string file = FileOf(name);
                if (file != null) return new SqliteDb(file);
                string canonical = CanonicalName(name);
                if (canonical == null)
                    throw new TsqlError(4060, 11, "Cannot open database \"" + name + "\" requested by the login. The login failed.");
                return CreateFile(canonical);
            }
        }

        SqliteDb CreateFile(string name)
        {
            string file = Path.Combine(DataDir, name + ".sqlite");
            var db = new SqliteDb(file);
            List<string> schemas;
            if (_schemas.TryGetValue(name, out schemas))
            foreach (var schema in schemas)
            {
                try
                {
                    Console.WriteLine("creating database " + name + " from " + schema);
                    var session = new Session { Database = name, Db = db };
                    int line = 1;
                    foreach (var batch in SplitBatches(File.ReadAllText(schema)))
                    {
                        try { Engine.ExecuteBatch(session, batch.Value, new Scope(), NullSink.Instance); }
                        catch (TsqlError e) { e.Line += batch.Key - 1; throw; }
                        line = batch.Key;
                    }
                }
                catch (Exception ex)
                {
                    db.Dispose();
                    DeleteFiles(file);
                    var te = ex as TsqlError;
                    string msg = "Schema " + schema + (te != null ? " line " + te.Line : "") + " failed: " + ex.Message;
                    Console.WriteLine(msg);
                    throw new TsqlError(50000, 16, msg);
                }
            }
            return db;
        }

        /// <summary>Splits a script into batches at lines holding only GO (key: the batch's first line number).</summary>
        public static List<KeyValuePair<int, string>> SplitBatches(string script)
        {
            var batches = new List<KeyValuePair<int, string>>();
            var sb = new StringBuilder();
            int lineNo = 0, start = 1;
            foreach (var line in script.Replace("\r\n", "\n").Split('\n'))
            {
                lineNo++;
                var t = line.Trim();
                if (t.Equals("GO", StringComparison.OrdinalIgnoreCase) || t.StartsWith("GO ", StringComparison.OrdinalIgnoreCase) || t.Equals("GO;", StringComparison.OrdinalIgnoreCase))
                {
                    if (sb.ToString().Trim().Length > 0) batches.Add(new KeyValuePair<int, string>(start, sb.ToString()));
                    sb.Clear();
                    start = lineNo + 1;
                }
                else sb.AppendLine(line);
            }
            if (sb.ToString().Trim().Length > 0) batches.Add(new KeyValuePair<int, string>(start, sb.ToString()));
            return batches;
        }

        public void Create(string name)
        {
            lock (Lock)
            {
                if (FileOf(name) != null || IsSystem(name))
                    throw new TsqlError(1801, 16, "Database '" + name + "' already exists. Choose a different database name.");
                CreateFile(name).Dispose();
            }
        }

        public void Drop(string name)
        {
            lock (Lock)
            {
                string file = FileOf(name);
                if (file == null && CanonicalName(name) == null)
                    throw new TsqlError(3701, 11, "Cannot drop the database '" + name + "', because it does not exist or you do not have permission.");
                if (file != null) DeleteFiles(file);
                Bump(name);
            }
        }

        static void DeleteFiles(string file)
        {
            foreach (var f in new[] { file, file + "-wal", file + "-shm", file + "-journal" })
                if (File.Exists(f)) File.Delete(f);
        }

        /// <summary>BACKUP DATABASE: a consistent copy of the database file (SQLite's VACUUM INTO).</summary>
        public void Backup(string name, string target)
        {
            target = HostPath(target);
            var dir = Path.GetDirectoryName(target);
            if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
            if (File.Exists(target)) File.Delete(target);
            string canonical = CanonicalName(name) ?? name;
            using (var db = Open(name))
                db.Run("VACUUM INTO @target", n => target);
            using (var copy = new SqliteDb(target, false))
            {
                copy.Run("CREATE TABLE IF NOT EXISTS \"__dbinfo\" (name TEXT)", null);
                copy.Run("DELETE FROM \"__dbinfo\"", null);
                copy.Run("INSERT INTO \"__dbinfo\" VALUES (@n)", n => canonical);
            }
        }

        /// <summary>RESTORE DATABASE: the backup file becomes the database file.</summary>
        public void Restore(string name, string source)
        {
            source = HostPath(source);
            if (!File.Exists(source))
                throw new TsqlError(3201, 16, "Cannot open backup device '" + source + "'. Operating system error 2(The system cannot find the file specified.).");
            lock (Lock)
            {
                string file = FileOf(name) ?? Path.Combine(DataDir, name + ".sqlite");
                DeleteFiles(file);
                File.Copy(source, file, true);
                Bump(name);
            }
        }

        /// <summary>A path the client names (maybe Windows style, 'C:\x\y.bak') as a path on this machine.</summary>
        public static string HostPath(string p)
        {
            if (Path.DirectorySeparatorChar == '/')
            {
                p = p.Replace('\\', '/');
                if (p.Length >= 2 && p[1] == ':' && char.IsLetter(p[0])) p = p.Substring(2);
                while (p.Contains("//")) p = p.Replace("//", "/");
            }
            return p;
        }
    }
}
