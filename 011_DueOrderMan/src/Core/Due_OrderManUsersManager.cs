/*
 * Loads order-management users from the database and checks their passwords, with every query text
 * taken from this manager's configuration settings. GetUsers reads the configured user query once,
 * skips the excluded account name, stops at MaxStaticListLength entries and caches the array on
 * the instance. GetUsernameByUserId searches that cache. CheckPassword goes to the database on
 * each call, using the encrypted password. The crypto manager, connection provider and list limit
 * are each created or read on first access.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

using Due.Data;
using Due.Crypto;
using Due.Sys;
using Due.Utils;
using log4net;
namespace Due.OrderMan.Core
{
    public class Due_OrderManUsersManager : Due_BaseManager
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_OrderManUsersManager));

        /// <summary>
        /// Filled on the first GetUsers call and never refreshed, so database changes after that
        /// are not seen by this instance.
        /// </summary>
        private Due_OrderManUser[] _lazyUsers;
        private Due_IDbConnectionProvider _connectionProvider;
        public Due_CryptographyManager _lazyCryptoManager;

        private int _lazyMaxStaticListLength;

        public Due_CryptographyManager CryptographicManager
        {
            get {
                if (_lazyCryptoManager == null)
                {
                    _lazyCryptoManager = new Due_CryptographyManager();
                }
                return _lazyCryptoManager;
            }
        }

        public Due_IDbConnectionProvider ConnectionProvider
        {
            get {
                if (_connectionProvider == null)
                {
                    _connectionProvider = Due_ManagersPool.GetManager<Due_ConnectionManager> ();
                }
                return _connectionProvider;
            }
        }

        public int MaxStaticListLength
        {
            get
            {
                // Only a positive value stays cached; a zero or negative result is read again on
                // each access. The fallback passed in is 250.
                if (_lazyMaxStaticListLength <= 0)
                {
                    _lazyMaxStaticListLength = Due_MathUtils.ToInt32NotNullable(this.ManagerConfigurationSettings["MaxStaticListLength"], 250);
                }
                return _lazyMaxStaticListLength;
            }
        }

        /// <summary>
        /// Loads the users on first use, then scans them in order and returns the first match; null
        /// when no user has that ID.
        /// </summary>
        public string GetUsernameByUserId(int id)
        {
            Due_OrderManUser[] users = GetUsers();
            foreach (Due_OrderManUser item in users)
            {
                if (item.ID == id)
                    return item.Username;
            }
            return null;
        }

        /// <summary>
        /// Returns true when the configured query yields at least one row for this username and
        /// encrypted password. A null user or blank username gives false without touching the
        /// database.
        /// </summary>
        public bool CheckPassword(Due_OrderManUser user, string password)
        {
            if (user == null || !Due_StringUtils.HasContent(user.Username))
            {
                return false;
            }

            // The stored password is compared in encrypted form, so the plain text goes through
            // the same key before the query is built.
            string encryptedPwd = this.CryptographicManager.Encrypt(password, Due_CryptographyManager.CRYPTO_KEY);

            IDbConnection conn = ConnectionProvider.GetNewConnection();
            IDbCommand cmd = conn.CreateCommand();

            cmd.CommandText = GetSqlCheckUsernamePassword(user.Username, encryptedPwd);

            conn.Open();
                IDataReader reader = cmd.ExecuteReader();
                bool returnValue = false;

                while (reader.Read())
                {
                    returnValue = true;
                }
            conn.Close();
            return returnValue;
        }


        public Due_OrderManUser[] GetUsers()
        {
            if (_lazyUsers != null)
            {
                return _lazyUsers;
            }

            List<Due_OrderManUser> users = new List<Due_OrderManUser>();

            using (IDbConnection conn = ConnectionProvider.GetNewConnection())
            {
            IDbCommand cmd = conn.CreateCommand();

            cmd.CommandText = this.ManagerConfigurationSettings["GetUsersCmd"];

            conn.Open();
            using (IDataReader userReader = cmd.ExecuteReader())
            {
            while (userReader.Read())
            {
                string username = (string)userReader["Nome"];
                if (!Due_StringUtils.HasContent(username))
                {
                    throw new System.InvalidOperationException("Non sono ammessi nomi utente nulli o vuoti");
                }
                if (IsOrderManUser(username))
                {
                    // -1 is passed as the fallback for the ID value.
                    int id = FenreTix.Classes.Utils.MITEBEX_Utils.SafeCastToInt32(userReader["idUtente"], -1);
                    Due_OrderManUser user = new Due_OrderManUser() { ID = id, Username = username };
                    users.Add(user);
                }
                // Only users that were added count toward the limit, so excluded rows don't use it
                // up; with the default 250, reading stops after the 250th user.
                if (users.Count >= this.MaxStaticListLength)
                {
                    break;
                }
            }
            }
            conn.Close();
            }

            _lazyUsers = users.ToArray();
            return _lazyUsers;
        }

        private bool IsOrderManUser(string val)
        {
            // The comparison ignores case, so any casing of this name is excluded.
            if (string.Compare(val, "2bit", true) == 0)
            {
                return false;
            }
            return true;
        }

        private string GetSqlCheckUsernamePassword(string Usr, string Pwd)
        {
            // The configured format gets the escaped username as {0} and the escaped password as
            // {1}.
            return String.Format(this.ManagerConfigurationSettings["GetUsersPwdCmd"], EscapeSqlLiteral(Usr), EscapeSqlLiteral(Pwd));
        }

        private static string EscapeSqlLiteral(string value)
        {
            // Doubles each single quote, so O'Brien becomes O''Brien inside a quoted SQL literal;
            // null stays null.
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
