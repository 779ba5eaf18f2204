using System;
using System.Data;
using System.Data.EntityClient;
using Due.Utils;

namespace Due.Data
{
    public class Due_EFConnectionProvider : Due_IDbConnectionProvider, Due_IDbConnectionStringProvider
    {
        public Due_EFConnectionProvider(String connectionString)
        {
            if (!connectionString.HasContent())
                throw new ArgumentException("Cannot use a null or empty connection string", "connectionString");

            this.ConnectionString = connectionString;
        }

        public IDbConnection GetNewConnection()
        {
            return new EntityConnection(this.ConnectionString);
        }

        public virtual String ConnectionString { get; set; }
    }
}
