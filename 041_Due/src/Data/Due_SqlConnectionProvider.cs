/*
 * Creates SqlConnection objects from a stored connection string. Each GetNewConnection call
 * returns a new, unopened connection that the caller owns. The parameterless constructor leaves
 * the string unset, so it has to be assigned before a connection made from it can open.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using Due.Utils;

namespace Due.Data
  {
    public class Due_SqlConnectionProvider : Due_IDbConnectionProvider, Due_IDbConnectionStringProvider
      {
        public Due_SqlConnectionProvider()
          {

          }

        public Due_SqlConnectionProvider(String connectionString)
          {
            if (!connectionString.HasContent())
              throw new ArgumentException("Cannot use a null or empty connection string", "connectionString");

            this.ConnectionString = connectionString;
          }
        public IDbConnection GetNewConnection()
          {
            return new SqlConnection(this.ConnectionString);
          }

        /// <summary>
        /// Virtual, so a subclass can supply the string in place of the stored one.
        /// </summary>
        public virtual String ConnectionString
          {
            get;
            set;
          }
      }
  }
