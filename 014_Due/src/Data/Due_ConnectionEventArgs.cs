using System;
using System.Data;

namespace Due.Data
{
    public class Due_ConnectionEventArgs : EventArgs, Due_IDbConnectionProvider
    {
        IDbConnection _conn;

        public Due_ConnectionEventArgs(IDbConnection conn)
        {
            _conn = conn;
        }

        #region IConnectionProvider Members

        public IDbConnection GetNewConnection()
        {
            return _conn;
        }

        #endregion
    }
}
