// Stands in for System.Data.SqlServerCe.SqlCeEngine (SQL Server Compact): creates the database file named by the
// connection string's 'Data Source' (an empty SQLite database) and compacts it (SQLite VACUUM).
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeEngine : IDisposable
    {
        public SqlCeEngine() { }

        public SqlCeEngine(string connectionString) { LocalConnectionString = connectionString; }

        public string LocalConnectionString { get; set; }

        /// <summary>Creates the database file; an existing file is refused, as SQL Server Compact does</summary>
        public void CreateDatabase()
        {
            using (var cnn = new SqlCeConnection(LocalConnectionString))
            {
                string path = cnn.DataSource;
                if (string.IsNullOrEmpty(path))
                    throw new SqlCeException("The connection string names no Data Source", null);
                if (IO.File.Exists(path))
                    throw new SqlCeException("The database file already exists: " + path, null);
                string folder = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path));
                if (!IO.Directory.Exists(folder))
                    throw new SqlCeException("The folder of the database file does not exist: " + folder, null);
                SqliteConnection.CreateFile(path);
            }
        }

        /// <summary>Rebuilds the database file in place, giving back the space of deleted rows and tables</summary>
        public void Compact(string connectionString)
        {
            using (var cnn = new SqlCeConnection(string.IsNullOrEmpty(connectionString) ? LocalConnectionString : connectionString))
            {
                if (!IO.File.Exists(cnn.DataSource))
                    throw new SqlCeException("The database file does not exist: " + cnn.DataSource, null);
                cnn.Open();
                using (var cmd = new SqlCeCommand("VACUUM", cnn))
                {
                    cmd.ExecuteNonQuery();
                }
            }
        }

        public void Dispose() { }
    }
}
