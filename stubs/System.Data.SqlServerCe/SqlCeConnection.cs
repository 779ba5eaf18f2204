// Stands in for System.Data.SqlServerCe.SqlCeConnection (SQL Server Compact): the database file named by
// 'Data Source' is opened with SQLite (Mono.Data.Sqlite); the other keywords (Password, ...) are not used.
using System;
using System.Data;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeConnection : DbConnection
    {
        private string _connectionString = string.Empty;
        private string _dataSource = string.Empty;
        internal readonly SqliteConnection Inner = new SqliteConnection();

        static SqlCeConnection() { SqlCeDialect.Register(); }

        public SqlCeConnection() { }

        public SqlCeConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public override string ConnectionString
        {
            get { return _connectionString; }
            set
            {
                _connectionString = value ?? string.Empty;
                var ce = new DbConnectionStringBuilder { ConnectionString = _connectionString };
                object dataSource;
                // A Windows path (backslashes) is given to SQLite with the separators of this system.
                _dataSource = ce.TryGetValue("Data Source", out dataSource)
                    ? ((string)dataSource).Replace('\\', IO.Path.DirectorySeparatorChar)
                    : string.Empty;
                // A missing file is an error, as in SQL Server Compact: SqlCeEngine.CreateDatabase makes it.
                Inner.ConnectionString = _dataSource.Length > 0 ? "Data Source=" + _dataSource + ";FailIfMissing=True" : string.Empty;
            }
        }

        public override string Database { get { return Inner.Database; } }

        /// <summary>The database file</summary>
        public override string DataSource { get { return _dataSource; } }

        public override string ServerVersion { get { return Inner.ServerVersion; } }

        public override ConnectionState State { get { return Inner.State; } }

        public override void ChangeDatabase(string databaseName) { Inner.ChangeDatabase(databaseName); }

        public override void Open()
        {
            try { Inner.Open(); }
            catch (SqliteException ex) { throw new SqlCeException(ex.Message, ex); }
        }

        public override void Close() { Inner.Close(); }

        public new SqlCeTransaction BeginTransaction()
        {
            return (SqlCeTransaction)BeginDbTransaction(IsolationLevel.Unspecified);
        }

        public new SqlCeTransaction BeginTransaction(IsolationLevel isolationLevel)
        {
            return (SqlCeTransaction)BeginDbTransaction(isolationLevel);
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            return new SqlCeTransaction(this, isolationLevel == IsolationLevel.Unspecified ? Inner.BeginTransaction() : Inner.BeginTransaction(isolationLevel));
        }

        public new SqlCeCommand CreateCommand()
        {
            return new SqlCeCommand(null, this);
        }

        protected override DbCommand CreateDbCommand()
        {
            return CreateCommand();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Inner.Dispose();
            base.Dispose(disposing);
        }
    }

    public sealed class SqlCeTransaction : DbTransaction
    {
        private readonly SqlCeConnection _connection;
        internal readonly SqliteTransaction Inner;

        internal SqlCeTransaction(SqlCeConnection connection, SqliteTransaction inner)
        {
            _connection = connection;
            Inner = inner;
        }

        protected override DbConnection DbConnection { get { return _connection; } }

        public override IsolationLevel IsolationLevel { get { return Inner.IsolationLevel; } }

        public override void Commit() { Inner.Commit(); }

        public override void Rollback() { Inner.Rollback(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Inner.Dispose();
            base.Dispose(disposing);
        }
    }

    [Serializable]
    public class SqlCeException : DbException
    {
        public SqlCeException(string message, Exception innerException) : base(message, innerException) { }
    }
}
