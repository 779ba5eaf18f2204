/*
 * Tags the SqlServer member with an attribute that carries the SqlConnection type.
 */
using Due.Sys;

using System.Data.SqlClient;

namespace Due.Data
{
    public enum Due_DbConnectionTypeAliases
    {
        [Due_ConnectionType(typeof(SqlConnection))]
        SqlServer
    }
}
