using System;
using System.Data;
using System.Data.OleDb;
using Due.Utils;

namespace Due.Data
{
    public class Due_OleDbConnectionProvider : Due_IDbConnectionProvider, Due_IDbConnectionStringProvider
    {
        public Due_OleDbConnectionProvider(String connectionString)
        {
            if (!connectionString.HasContent())
                throw new ArgumentException("Cannot use a null or empty connection string", "connectionString");

            this.ConnectionString = connectionString;
        }

        public IDbConnection GetNewConnection()
        {
            return new OleDbConnection(this.ConnectionString);
        }

        public virtual String ConnectionString { get; set; }
    }
}
