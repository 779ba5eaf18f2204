// Stand-in for System.Data.OleDb.OleDbConnection and OleDbConnectionStringBuilder of the .NET Framework (Mono has
// no OleDb: its classes throw NotImplementedException). Compiled as linked source into each project that uses OleDb
// (see OleDb.targets): a type declared in source wins over the one in the referenced System.Data.
// The provider named in the connection string picks where the work goes:
// - SQL Server providers (SQLOLEDB, SQLNCLI*, MSOLEDBSQL*) -> System.Data.SqlClient, with the other keywords handed
//   on as SqlClient understands them (Data Source, Initial Catalog, User ID, Password, Connect Timeout, ...).
//   Like SQLOLEDB, a command run while a reader still holds the connection runs on a further connection of its own
//   (SqlClient alone would refuse it), except inside a transaction.
// - file databases (Microsoft.Jet.OLEDB.*, Microsoft.ACE.OLEDB.*) -> SQLite (Mono.Data.Sqlite) on the file named by
//   Data Source, found whatever the case of its name as Jet finds it; like Jet, a missing file is an error.
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Common;
using System.Data.SqlClient;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbConnection : DbConnection, ICloneable
    {
        private string _connectionString = string.Empty;
        private DbConnection _inner;
        private string _innerConnectionString;
        private readonly List<DbConnection> _further = new List<DbConnection>();

        // The last reader opened on the connection that does the work.
        internal OleDbDataReader ActiveReader;

        public OleDbConnection()
        {
        }

        public OleDbConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        // The connection OleDb hands the work to; open while this one is open.
        internal DbConnection Inner
        {
            get { return _inner; }
        }

        internal bool IsSqlServer
        {
            get { return _inner is SqlConnection; }
        }

        public override string ConnectionString
        {
            get { return _connectionString; }
            set
            {
                if (State != ConnectionState.Closed)
                    throw new InvalidOperationException("The ConnectionString property cannot be changed while the connection is open.");
                _connectionString = value ?? string.Empty;
            }
        }

        public string Provider
        {
            get { return new OleDbConnectionStringBuilder(_connectionString).Provider; }
        }

        public override string DataSource
        {
            get { return new OleDbConnectionStringBuilder(_connectionString).DataSource; }
        }

        public override string Database
        {
            get
            {
                if (_inner != null && _inner.State == ConnectionState.Open)
                    return _inner.Database;
                object catalog;
                return new OleDbConnectionStringBuilder(_connectionString).TryGetValue("Initial Catalog", out catalog)
                    ? Convert.ToString(catalog) : string.Empty;
            }
        }

        public override string ServerVersion
        {
            get
            {
                if (State != ConnectionState.Open)
                    throw new InvalidOperationException("The connection is closed.");
                return _inner.ServerVersion;
            }
        }

        public override ConnectionState State
        {
            get { return _inner == null ? ConnectionState.Closed : _inner.State; }
        }

        public override void Open()
        {
            if (State != ConnectionState.Closed)
                throw new InvalidOperationException("The connection is already open.");
            OleDbConnectionStringBuilder builder = new OleDbConnectionStringBuilder(_connectionString);
            string provider = builder.Provider.Trim();
            if (provider.Length == 0)
                throw new ArgumentException("An OLE DB Provider was not specified in the ConnectionString.  An example would be, 'Provider=SQLOLEDB;'.");
            DbConnection inner;
            if (IsSqlServerProvider(provider))
                inner = new SqlConnection(_innerConnectionString = ToSqlClient(builder));
            else if (IsFileProvider(provider))
                inner = new SqliteConnection(_innerConnectionString = ToSqlite(builder));
            else
                throw new InvalidOperationException("The '" + provider + "' provider is not registered on the local machine.");
            try
            {
                inner.Open();
            }
            catch (DbException ex)
            {
                inner.Dispose();
                throw new OleDbException(ex);
            }
            _inner = inner;
        }

        // The connection a command runs on: this one's, or a further one while a reader holds it (SQL Server only).
        internal DbConnection ConnectionFor(OleDbTransaction transaction)
        {
            if (!(_inner is SqlConnection) || ActiveReader == null || ActiveReader.IsClosed)
                return _inner;
            if (transaction != null)
                throw new InvalidOperationException("Cannot create new connection because in manual or distributed transaction mode.");
            SqlConnection further = new SqlConnection(_innerConnectionString);
            try
            {
                further.Open();
            }
            catch (DbException ex)
            {
                further.Dispose();
                throw new OleDbException(ex);
            }
            _further.Add(further);
            return further;
        }

        public override void Close()
        {
            foreach (DbConnection further in _further)
                further.Dispose();
            _further.Clear();
            ActiveReader = null;
            if (_inner != null)
            {
                _inner.Dispose();
                _inner = null;
            }
        }

        public override void ChangeDatabase(string value)
        {
            if (State != ConnectionState.Open)
                throw new InvalidOperationException("The connection is closed.");
            _inner.ChangeDatabase(value);
        }

        public new OleDbTransaction BeginTransaction()
        {
            return BeginTransaction(IsolationLevel.Unspecified);
        }

        public new OleDbTransaction BeginTransaction(IsolationLevel isolationLevel)
        {
            return (OleDbTransaction)BeginDbTransaction(isolationLevel);
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (State != ConnectionState.Open)
                throw new InvalidOperationException("The connection is closed.");
            return new OleDbTransaction(this, _inner.BeginTransaction(isolationLevel), isolationLevel);
        }

        public new OleDbCommand CreateCommand()
        {
            return new OleDbCommand(null, this);
        }

        protected override DbCommand CreateDbCommand()
        {
            return CreateCommand();
        }

        public object Clone()
        {
            return new OleDbConnection(_connectionString);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                Close();
            base.Dispose(disposing);
        }

        private static bool IsSqlServerProvider(string provider)
        {
            string p = provider.ToUpperInvariant();
            return p.StartsWith("SQLOLEDB") || p.StartsWith("SQLNCLI") || p.StartsWith("MSOLEDBSQL");
        }

        private static bool IsFileProvider(string provider)
        {
            string p = provider.ToUpperInvariant();
            return p.StartsWith("MICROSOFT.JET.OLEDB") || p.StartsWith("MICROSOFT.ACE.OLEDB");
        }

        // Every keyword but the provider's own goes on to SqlClient where it knows it (it takes the OLE DB synonyms
        // Server, Database, Uid, Pwd, Timeout too); the rest only means something to an OLE DB provider.
        private static string ToSqlClient(OleDbConnectionStringBuilder builder)
        {
            SqlConnectionStringBuilder sql = new SqlConnectionStringBuilder();
            foreach (string key in builder.Keys)
            {
                if (string.Equals(key, "Provider", StringComparison.OrdinalIgnoreCase))
                    continue;
                if (string.Equals(key, "Integrated Security", StringComparison.OrdinalIgnoreCase)
                    && string.Equals(Convert.ToString(builder[key]), "SSPI", StringComparison.OrdinalIgnoreCase))
                {
                    sql.IntegratedSecurity = true;
                    continue;
                }
                try
                {
                    sql[key] = builder[key];
                }
                catch (ArgumentException)
                {
                }
                catch (FormatException)
                {
                }
            }
            return sql.ConnectionString;
        }

        private static string ToSqlite(OleDbConnectionStringBuilder builder)
        {
            string path = builder.DataSource;
            if (Path.DirectorySeparatorChar == '/')
                path = path.Replace('\\', '/');
            SqliteConnectionStringBuilder sqlite = new SqliteConnectionStringBuilder();
            sqlite.DataSource = AsOnDisk(path);
            sqlite.FailIfMissing = true;
            return sqlite.ConnectionString;
        }

        // Jet finds a file whatever the case of its name and of its folders' names, as Windows does: each part of the
        // path is taken as it is written in its folder (the same case first, else any case).
        private static string AsOnDisk(string path)
        {
            string name = Path.GetFileName(path);
            string parent = Path.GetDirectoryName(path);
            if (string.IsNullOrEmpty(name) || parent == null)
                return path;
            parent = AsOnDisk(parent);
            string folder = parent.Length == 0 ? "." : parent;
            string match = null;
            if (Directory.Exists(folder))
            {
                foreach (string entry in Directory.GetFileSystemEntries(folder))
                {
                    string found = Path.GetFileName(entry);
                    if (found == name)
                        return Path.Combine(parent, found);
                    if (match == null && string.Equals(found, name, StringComparison.OrdinalIgnoreCase))
                        match = found;
                }
            }
            return Path.Combine(parent, match ?? name);
        }
    }

    public sealed class OleDbConnectionStringBuilder : DbConnectionStringBuilder
    {
        public OleDbConnectionStringBuilder()
        {
        }

        public OleDbConnectionStringBuilder(string connectionString)
        {
            ConnectionString = connectionString;
        }

        [DisplayName("Provider")]
        public string Provider
        {
            get { return Get("Provider"); }
            set { this["Provider"] = value; }
        }

        [DisplayName("Data Source")]
        public string DataSource
        {
            get { return Get("Data Source"); }
            set { this["Data Source"] = value; }
        }

        private string Get(string keyword)
        {
            object value;
            return TryGetValue(keyword, out value) ? Convert.ToString(value) : string.Empty;
        }
    }
}
