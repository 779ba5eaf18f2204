/*
 * Provides ADO.NET helpers that use only the IDb* interfaces and so do not depend on one provider.
 * Connections are created by reflection from a connection type and a connection string. They are
 * opened and closed by methods that report success as a bool instead of throwing. TestConnection
 * chains GetNewConnection, OpenConnection and CloseConnection. Stored-procedure commands get typed
 * parameters through extension methods, and AddParameters maps each dictionary value to a DbType
 * with GetDbType. ToDataSet copies a reader's schema and remaining rows into a one-table DataSet.
 */
using System;
using System.Collections.Generic;
using System.Data;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.MetaData;
using log4net;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.DB
{
    public static class MITEBEX_UtilsDB
    {
        /// <summary>
        /// Used only by the open and close methods, and only when their attivaLogging argument is
        /// true.
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_UtilsDB));

        public static DataSet ToDataSet(this IDataReader reader)
        {
            DataSet dataSet = new DataSet();

            DataTable schemaTable = reader.GetSchemaTable();
            DataTable dataTable = new DataTable();

            // Columns are added in schema-row order, so column i of the table matches field
            // ordinal i of the reader when the values are copied below.
            for (int i = 0; i < schemaTable.Rows.Count; i++)
            {
                DataRow dataRow = schemaTable.Rows[i];
                string columnName = dataRow["ColumnName"] as string;
                DataColumn column = new DataColumn(columnName, dataRow["DataType"] as Type);
                dataTable.Columns.Add(column);
            }

            dataSet.Tables.Add(dataTable);

            // Reads until the reader is exhausted; the reader is left open, so the caller still
            // owns it and must close it.
            while (reader.Read())
            {
                DataRow dataRow = dataTable.NewRow();
                for (int i = 0; i < reader.FieldCount; i++)
                {
                    dataRow[i] = reader.GetValue(i);
                }
                dataTable.Rows.Add(dataRow);
            }

            return dataSet;
        } 
       
        /// <summary>
        /// Null type or empty string returns false without creating anything. Any exception, such
        /// as a type that is not an IDbConnection or has no parameterless constructor, is swallowed
        /// and also gives false. Open and close run with logging on.
        /// </summary>
        public static bool TestConnection(Type connectionType, string connectionString)
        {
            if (connectionType == null)
                return false;
            if (string.IsNullOrEmpty(connectionString))
                return false;
            try
            {
                IDbConnection conn = GetNewConnection(connectionType, connectionString);
                if (OpenConnection(conn, true))
                {
                    CloseConnection(conn, true);
                    return true;
                }
                // Close is still called after a failed open, so a connection left in a non-closed
                // state is released before returning false.
                CloseConnection(conn, true);
                return false;
            }
            catch
            {
                return false;
            }
        }

        public static IDbConnection GetNewConnection(Type connectionType, string connectionString)
        {
            // The type must have a public parameterless constructor and implement IDbConnection,
            // otherwise Activator or the cast throws. The caller owns the returned, still closed
            // connection.
            IDbConnection conn = (IDbConnection)Activator.CreateInstance(connectionType);
            conn.ConnectionString = connectionString;
            return conn;
        }

        public static bool OpenConnection(IDbConnection conn)
        {
            return OpenConnection(conn, false);
        }

        /// <summary>
        /// Returns true when the connection is already open or opens now. Returns false for null or
        /// any failure, and exceptions never escape; they are logged only when attivaLogging is
        /// true.
        /// </summary>
        public static bool OpenConnection(IDbConnection conn, bool attivaLogging)
        {
            if (conn == null)
                return false;
            if (conn.State == ConnectionState.Open)
                return true;

            switch (conn.State)
            {
                //Closed
                case ConnectionState.Closed:
                    try
                    {
                        conn.Close();
                        conn.Open();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        if (attivaLogging)
                            _log.Error("OpenConnection", ex);
                        return false;
                    }

                //Connecting, Broken, Executing, Fetching
                default:
                    // Connecting, Broken and the other states try Open directly; if the provider
                    // rejects Open in that state, the exception is caught and false is returned.
                    try
                    {
                        conn.Open();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        if (attivaLogging)
                            _log.Error("OpenConnection", ex);
                        return false;
                    }
            }
        }

        public static bool CloseConnection(IDbConnection conn)
        {
            return CloseConnection(conn, false);
        }

        /// <summary>
        /// Returns true when the connection is already closed or closes now, and false for null or
        /// a failed Close, whose exception is logged only when attivaLogging is true.
        /// </summary>
        public static bool CloseConnection(IDbConnection conn, bool attivaLogging)
        {
            if (conn == null)
                return false ;
            if (conn.State == ConnectionState.Closed)
                return true;

            switch (conn.State)
            {
                default:
                    try
                    {
                        conn.Close();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        if (attivaLogging)
                            _log.Error("CloseConnection", ex);
                        return false;
                    }

                case ConnectionState.Closed:
                    return false;
            }
        }

        /// <summary>
        /// Only a converted value above zero counts as a valid id; for example 5 gives true, while
        /// 0 and negative numbers give false. -1 is passed as the second argument to the
        /// conversion.
        /// </summary>
        public static bool isValidIdDB(object val)
        {
            int id = MITEBEX_Utils.SafeCastToInt32(val, -1);
            if (id > 0)
                return true;
            return false;
        }

        /// <summary>
        /// Every command built here is a stored-procedure call with a 900-second (15-minute)
        /// timeout; the connection is not opened and no transaction is attached.
        /// </summary>
        public static  IDbCommand CreateCommand(this IDbConnection conn, string command)
        {
            IDbCommand cmd = conn.CreateCommand();
            cmd.CommandText = command;
            cmd.CommandType = System.Data.CommandType.StoredProcedure;
            cmd.CommandTimeout = 900;
            return cmd;
        }

        /// <summary>
        /// Parameters are created through the command, so they are of the provider's own type. Each
        /// is added to the command and also returned, so the caller can read output or return
        /// values after execution.
        /// </summary>
        public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, System.Data.DbType type, System.Data.ParameterDirection direction)
        {
            IDbDataParameter p1 = cmd.CreateParameter();
            p1.DbType = type;
            p1.Direction = direction;
            p1.ParameterName = name;
            cmd.Parameters.Add(p1);
            return p1;
        }
        public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, System.Data.DbType type, System.Data.ParameterDirection direction, object value)
        {
            IDbDataParameter p1 = cmd.CreateParameter();
            p1.DbType = type;
            p1.Direction = direction;
            p1.ParameterName = name;
            p1.Value = value;
            cmd.Parameters.Add(p1);
            return p1;
        }
        /// <summary>
        /// Size and precision matter for variable-length and decimal types; this overload leaves
        /// Value unset, which suits output parameters.
        /// </summary>
        public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, System.Data.DbType type, System.Data.ParameterDirection direction, int size, byte precision)
        {
            IDbDataParameter p1 = cmd.CreateParameter();
            p1.DbType = type;
            p1.Direction = direction;
            p1.ParameterName = name;
            p1.Size = size;
            p1.Precision = precision;
            cmd.Parameters.Add(p1);
            return p1;
        }
        public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, System.Data.DbType type, System.Data.ParameterDirection direction, object value, int size, byte precision)
        {
            IDbDataParameter p1 = cmd.CreateParameter();
            p1.DbType = type;
            p1.Direction = direction;
            p1.ParameterName = name;
            p1.Value = value;
            p1.Size = size;
            p1.Precision = precision;
            cmd.Parameters.Add(p1);
            return p1;
        }

        /// <summary>
        /// A null or empty dictionary adds nothing. Every entry becomes an Input parameter whose
        /// DbType is inferred from the value's runtime type, so a null value is sent as String.
        /// </summary>
        public static void AddParameters(this IDbCommand cmd, IDictionary<string, object> parameters)
        {
            if (parameters == null || parameters.Count == 0)
                return;
            System.Data.DbType type;
            string name;
            foreach (KeyValuePair<string, object> pair in parameters)
            {
                type=GetDbType(pair.Value);
                // Names get an @ prefix only when missing; for example "id" becomes "@id" and
                // "@id" stays unchanged.
                name = (pair.Key.StartsWith("@")?pair.Key:"@"+pair.Key);
                AddParameter(cmd, name, type, System.Data.ParameterDirection.Input, pair.Value ?? (object)DBNull.Value);
            }
        }

        /// <summary>
        /// Each check is independent and a value matches at most one, so order does not matter.
        /// Anything unmatched, including null, Guid, byte and byte arrays, stays String, and float
        /// maps to Decimal; for example 3.5f gives Decimal.
        /// </summary>
        public static DbType GetDbType(object val)
        {
            DbType ret=DbType.String;
            if (val is DateTime) ret = DbType.DateTime;
            if (val is double) ret = DbType.Double;
            if (val is bool) ret = DbType.Boolean;
            if (val is decimal) ret = DbType.Decimal;
            if (val is float) ret = DbType.Decimal;
            if (val is int) ret = DbType.Int32;
            if (val is short) ret = DbType.Int16;
            if (val is long) ret = DbType.Int64;
            return ret;
        }
    }
}
