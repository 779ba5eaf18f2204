/*
 * Shared base for the username screens. It holds the name of the usernames list file ("usns"), the
 * key code 0 that Load registers for it, and a users manager taken from the managers pool.
 */
using System;
using Due.OrderMan.Core;
using Due.Sys;

namespace Due.OrderMan.Max.Implementors.Rendering.Usernames
{
    public abstract class RalvaRioUsernamesBase : RalvaRioCommandBase
    {
        public const String LIST_USERNAMES = "usns";

        public const short USERS_BUTTON_KEY = 0;


        private Due_OrderManUsersManager _lazyUsersManager;
        protected Due_OrderManUsersManager UsersManager
        {
            get
            {
                // The manager is fetched on first access and cached per instance. If the pool
                // returns null, the fetch is retried on the next access.
                if (_lazyUsersManager == null)
                {
                    _lazyUsersManager = Due_ManagersPool.GetManager<Due_OrderManUsersManager>();
                }
                return _lazyUsersManager;
            }
        }
        
    }
}
