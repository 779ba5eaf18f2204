/*
 * Runs text commands with named parameters against a connection of the configured type, in scalar,
 * non-query and reader forms.
 */
namespace FenreTix.Classes.DB {
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;

public interface MITEBEX_IDatabaseProxy
{
    string ConnectionString { get; set; }

    Type ConnectionType { get; set; }

    IDbConnection GetNewConnection();
    IDbCommand CreateCommand(string command, IDictionary<string, object> parameters);
    object ExecuteScalarCommand(string command, IDictionary<string, object> parameters);
    int ExecuteNonQueryCommand(string command, IDictionary<string, object> parameters);
    /// <summary>
    /// Hands back the command and connection through out parameters so the caller can close them
    /// after reading, because an IDataReader needs its connection open while it is read.
    /// </summary>
    IDataReader ExecuteReaderCommand(string command, IDictionary<string, object> parameters, out IDbCommand cmd, out IDbConnection conn);
    bool TestConnection();

}
}
