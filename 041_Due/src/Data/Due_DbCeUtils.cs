/*
 * Static helpers that run SQL text against a SQL Server Compact connection: dumping a result set
 * as text, reading one typed scalar, and executing non-query commands with or without parameters
 * and transactions. Each method opens the connection if it is not already open and never closes
 * it, so the caller owns the connection's lifetime; only the command is disposed by using. Every
 * method except CommandToString rejects empty command text and a null connection before doing any
 * work. The transactional ExecuteNonQuery overloads also reject a null transaction. Only the first
 * two ExecuteNonQuery overloads log failures before rethrowing.
 */
using System;
using System.Data;
using System.Text;
using System.Data.SqlServerCe;
using System.Collections.Generic;

using Due.Utils;
using log4net;

namespace Due.Data
{
    public static class Due_DbCeUtils
    {
        /// <summary>
        /// Used only by the two ExecuteNonQuery overloads that log and rethrow.
        /// </summary>
        private static ILog _log = LogManager.GetLogger(typeof(Due_DbCeUtils));

        #region "Sql manage"

        /// <summary>
        /// Each row becomes one line of "name=value; " pairs. Newlines inside values are removed so
        /// a row never spans lines. For example, a row with Id 5 and Name A gives "Id=5; Name=A; "
        /// followed by Due_StringUtils.ReturnNewLine. No rows give an empty string.
        /// </summary>
        public static string CommandToString(string command, SqlCeConnection conn)
        {
            var sb = new StringBuilder();
            using (var cmd = new SqlCeCommand(command, conn))
            {
                // The connection is opened lazily here and left open after the reader is disposed.
                if (conn.State != ConnectionState.Open)
                    conn.Open();

                using (SqlCeDataReader dr = cmd.ExecuteReader())
                {
                    while (dr.Read())
                    {
                        for (int i = 0; i < dr.FieldCount; i++)
                        {
                            string name = dr.GetName(i);

                            sb.Append(name);
                            sb.Append("=");
                            // Each value is read by column name through Due_StringUtils.ToString,
                            // with an empty string passed as the fallback.
                            sb.Append(Due_StringUtils.ToString(dr, name, string.Empty).Replace(Due_StringUtils.ReturnNewLine, string.Empty));
                            sb.Append("; ");
                        }
                        sb.Append(Due_StringUtils.ReturnNewLine);
                    }
                }
            }
            return sb.ToString();
        }

        #endregion

        #region "Sql-ExecuteScalar"

        /// <summary>
        /// Returns the first column of the first row converted to T. It returns defaultValue when
        /// there is no row (ExecuteScalar gives null) or the value is SQL NULL (DBNull). For
        /// example, COUNT(*) comes back as an int and is converted to long when T is long. A value
        /// that Convert.ChangeType cannot convert to T throws instead of falling back to the
        /// default.
        /// </summary>
        public static T ExecuteScalar<T>(string command, SqlCeConnection conn, T defaultValue)
        {
            if (!Due_StringUtils.HasContent(command))
                throw new ArgumentException("Cannot execute an empty or null command");

            if (conn == null)
                throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");

            T retValue;
            using (var cmd = new SqlCeCommand(command, conn))
            {
                if (conn.State != ConnectionState.Open)
                    conn.Open();
                

                object dbValue = cmd.ExecuteScalar();

                // Returning from inside the using block still disposes the command.
                if (object.Equals(dbValue, DBNull.Value) || (dbValue == null))
                    return defaultValue;

                // With a null format provider, Convert.ChangeType uses the current culture for
                // string conversions.
                retValue = (T)Convert.ChangeType(dbValue, typeof(T), null);
            }

            // extra check
            if (object.Equals(retValue, DBNull.Value) || (retValue == null))
                return defaultValue;

            return retValue;
        }
        /// <summary>
        /// Same as the overload above, but the command is enlisted in the given transaction; unlike
        /// the transactional ExecuteNonQuery overloads, a null transaction is not rejected here.
        /// </summary>
        public static T ExecuteScalar<T>(string command, SqlCeConnection conn, SqlCeTransaction transaction, T defaultValue)
        {
            if (!Due_StringUtils.HasContent(command))
                throw new ArgumentException("Cannot execute an empty or null command");

            if (conn == null)
                throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");


            T retValue;
            using (var cmd = new SqlCeCommand(command, conn, transaction))
            {
                if (conn.State != ConnectionState.Open)
                    conn.Open();

                object dbValue = cmd.ExecuteScalar();
                
                if (object.Equals(dbValue, DBNull.Value) || (dbValue == null))
                    return defaultValue;

                retValue = (T)Convert.ChangeType(dbValue, typeof(T), null);
            }

            // extra check
            if (object.Equals(retValue, DBNull.Value) || (retValue == null))
                return defaultValue;
           
            return retValue;
        }

        #endregion
        
        #region "Sql-ExecuteNonQuery"

        /// <summary>
        /// Runs text with no parameters. Any failure is logged and rethrown with throw; so the
        /// original stack trace is kept.
        /// </summary>
        public static void ExecuteNonQuery(string command, SqlCeConnection conn)
        {
            if (!Due_StringUtils.HasContent(command))
                throw new ArgumentException("Cannot execute an empty or null command");

            if (conn == null)
                throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");


            using (var cmd = new SqlCeCommand(command, conn))
            {
                if (conn.State != ConnectionState.Open)
                    conn.Open();

                // Opening the connection sits outside the try, so a failure to open propagates
                // without being logged.
                try
                {
                    cmd.ExecuteNonQuery();
                }
                catch (SqlCeException sqlCeEx)
                {
                    _log.Error(sqlCeEx);
                    throw;
                }
                catch (Exception ex)
                {
                    _log.Error(ex);
                    throw;
                }
            }
        }

        /// <summary>
        /// Sets CommandType to Text explicitly and adds the caller's parameters inside the try, so
        /// errors while adding them are also logged.
        /// </summary>
        public static void ExecuteNonQuery(string command, SqlCeParameter[] parameters, SqlCeConnection conn)
        {
            if (!Due_StringUtils.HasContent(command))
                throw new ArgumentException("Cannot execute an empty or null command");

            if (conn == null)
                throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");


            using (var cmd = new SqlCeCommand(command, conn))
            {
                if (conn.State != ConnectionState.Open)
                    conn.Open();

                try
                {
                    cmd.CommandType = CommandType.Text;
                    cmd.Parameters.AddRange(parameters);

                    cmd.ExecuteNonQuery();
                }
                catch (SqlCeException sqlCeEx)
                {
                    _log.Error(sqlCeEx);
                    throw;
                }
                catch (Exception ex)
                {
                    _log.Error(ex);
                    throw;
                }
            }
        }

        /// <summary>
        /// Parameters from the sorted list are attached by Due_DbUtils.AddParameters before the
        /// connection is opened. The caller chooses the command type. Exceptions propagate without
        /// logging.
        /// </summary>
        public static void ExecuteNonQuery(string command, SqlCeConnection conn, SortedList<string, object> parameters, CommandType commandType)
        {
            if (!Due_StringUtils.HasContent(command))
                throw new ArgumentException("Cannot execute an empty or null command");

            if (conn == null)
                throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");


            using (var cmd = new SqlCeCommand(command, conn))
            {
                cmd.CommandType = commandType;
                Due_DbUtils.AddParameters(cmd, parameters);

                if (conn.State != ConnectionState.Open)
                    conn.Open();

                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Like the previous overload, but the command is enlisted in a transaction that must not
        /// be null.
        /// </summary>
        public static void ExecuteNonQuery(string command, SqlCeConnection conn, SqlCeTransaction transaction, SortedList<string, object> parameters, CommandType commandType)
        {
            if (!Due_StringUtils.HasContent(command))
                throw new ArgumentException("Cannot execute an empty or null command");

            if (conn == null)
                throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");

            if (transaction == null)
                throw new ArgumentNullException("transaction", "Cannot execute a command with a null transaction");

            using (var cmd = new SqlCeCommand(command, conn, transaction))
            {
                cmd.CommandType = commandType;
                Due_DbUtils.AddParameters(cmd, parameters);

                if (conn.State != ConnectionState.Open)
                    conn.Open();

                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Runs parameterless text inside a transaction that must not be null. Nothing is logged on
        /// failure.
        /// </summary>
        public static void ExecuteNonQuery(string command, SqlCeConnection conn, SqlCeTransaction transaction)
        {
            if (!Due_StringUtils.HasContent(command))
                throw new ArgumentException("Cannot execute an empty or null command");

            if (conn == null)
                throw new ArgumentNullException("conn", "Cannot execute a command with a null connection");

            if (transaction == null)
                throw new ArgumentNullException("transaction", "Cannot execute a command with a null transaction");

            using (var cmd = new SqlCeCommand(command, conn, transaction))
            {
                if (conn.State != ConnectionState.Open)
                    conn.Open();

                cmd.ExecuteNonQuery();
            }
        }

        #endregion
    }
}
