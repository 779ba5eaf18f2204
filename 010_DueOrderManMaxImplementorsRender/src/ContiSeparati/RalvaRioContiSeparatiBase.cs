/*
 * Gives split-bill command classes one lazily fetched sub-order manager. The backing field is
 * static, so the first access from any subclass instance fetches Due_OrderManContiSeparatiManager
 * from the pool, and every instance shares it afterwards.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Core.ContiSeparati;
using Due.Sys;

namespace Due.OrderMan.Max.Implementors.Rendering.ContiSeparati
{
    public abstract class RalvaRioContiSeparatiBase : RalvaRioCommandBase
    {
        #region Properties & Fields

        private static Due_OrderManSubOrdersManager _lazyContiSeparatiManager;

        public Due_OrderManSubOrdersManager ContiSeparatiManager
        {
            get
            {
                if (_lazyContiSeparatiManager == null)
                {
                    _lazyContiSeparatiManager = Due_ManagersPool.GetManager<Due_OrderManContiSeparatiManager>();
                }
                return _lazyContiSeparatiManager;
            }
        }

        #endregion
    }
}
