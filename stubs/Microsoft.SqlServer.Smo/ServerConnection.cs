// Stands in for Microsoft.SqlServer.Management.Common.ServerConnection (SMO): runs T-SQL scripts on the
// System.Data.SqlClient connection it is given; ExecuteNonQuery splits a script into batches at GO lines.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Text;

namespace Microsoft.SqlServer.Management.Common
{
    public class ServerConnection
    {
        private readonly SqlConnection _connection;

        public ServerConnection(SqlConnection sqlConnection)
        {
            if (sqlConnection == null) throw new ArgumentNullException("sqlConnection");
            _connection = sqlConnection;
            StatementTimeout = 600;
        }

        public SqlConnection SqlConnectionObject { get { return _connection; } }

        /// <summary>Seconds a statement may run.</summary>
        public int StatementTimeout { get; set; }

        public string DatabaseName { get { return _connection.Database; } }

        public event SqlInfoMessageEventHandler InfoMessage
        {
            add { _connection.InfoMessage += value; }
            remove { _connection.InfoMessage -= value; }
        }

        internal SqlCommand NewCommand(string sql, params SqlParameter[] parameters)
        {
            if (_connection.State != ConnectionState.Open) _connection.Open();
            var cmd = _connection.CreateCommand();
            cmd.CommandText = sql;
            cmd.CommandTimeout = StatementTimeout;
            cmd.Parameters.AddRange(parameters);
            return cmd;
        }

        public int ExecuteNonQuery(string sqlCommand)
        {
            int affected = 0;
            foreach (var batch in SplitBatches(sqlCommand))
                using (var cmd = NewCommand(batch))
                    affected += Math.Max(cmd.ExecuteNonQuery(), 0);
            return affected;
        }

        public SqlDataReader ExecuteReader(string sqlCommand)
        {
            return NewCommand(sqlCommand).ExecuteReader();
        }

        internal static List<string> SplitBatches(string script)
        {
            var batches = new List<string>();
            var sb = new StringBuilder();
            foreach (var line in script.Replace("\r\n", "\n").Split('\n'))
            {
                if (line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase))
                {
                    if (sb.ToString().Trim().Length > 0) batches.Add(sb.ToString());
                    sb.Clear();
                }
                else sb.Append(line).Append('\n');
            }
            if (sb.ToString().Trim().Length > 0) batches.Add(sb.ToString());
            return batches;
        }
    }

    public delegate void ServerMessageEventHandler(object sender, ServerMessageEventArgs e);

    public class ServerMessageEventArgs : EventArgs
    {
        public ServerMessageEventArgs(SqlError error) { Error = error; }

        public SqlError Error { get; private set; }
    }
}
