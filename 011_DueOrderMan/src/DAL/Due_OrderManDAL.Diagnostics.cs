/*
 * Checks the health of this data-access manager and answers user-permission queries through a
 * stored procedure. GetDiagnostics builds a new descriptor list holding the connection test and a
 * version entry whose outcome comes from IsCompatibileEasyPosVersion. CheckUserPermission makes a
 * new connection for one scalar call.
 */
#region using directives

using System;
using System.Data;
using Due.Data;
using Due.EasyPos;
using Due.Net;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Sys;
using Due.Utils;

#endregion

namespace Due.OrderMan.DAL
{
    public sealed partial class Due_OrderManDAL
    {
        #region IDiagnosable members

        public Due_DiagnosysDescriptorsList GetDiagnostics()
        {
            var list = new Due_DiagnosysDescriptorsList();

            // Test dbconnection adonet
            Due_DbUtils.AppendConnectionDiagnostics(list, this, "GetSqlConnectionADONET", GetNewConnection());

            list.Add(
                new Due_DiagnosysDescriptor(
                    this,
                    "EasyPOSVersion", "EasyPOS DLL version compatibility",
                    this.IsCompatibileEasyPosVersion() ? Due_DiagnosysResult.Success : Due_DiagnosysResult.Failed
                    )
                );
            
            return list;
        }

        #endregion

        #region Security

        public bool CheckUserPermission(int operationId, int userId)
        {
            IDbCommand command = Due_DbUtils.GetNewCommand(GetNewConnection(), "oman.CheckUserPermission", CommandType.StoredProcedure);

            Due_DbUtils.AddParameter(command, "@codiceoperazione", operationId, DbType.Int64, ParameterDirection.Input);
            Due_DbUtils.AddParameter(command, "@idutente", userId, DbType.Int64, ParameterDirection.Input);

            int returnValue = 0;
            try
            {
                command.Connection.Open();
                // The scalar is cast straight to int, so a null result or a non-int value from the
                // procedure throws here instead of returning false.
                returnValue = (int)command.ExecuteScalar();
            }
            finally
            {
                // Closing in finally means the connection does not stay open when ExecuteScalar
                // throws.
                command.Connection.Close();
            }

            // Only a scalar of exactly 1 grants the permission. A result of 0, or any other value,
            // denies it.
            return returnValue == 1;
        }

        #endregion
    }
}
