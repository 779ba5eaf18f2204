/*
 * Base for services that each need their own database proxy. The constructor finds the proxy
 * factory service, asks it for a new proxy and stores it. It throws if either the factory or the
 * proxy is missing, so a constructed subclass holds a non-null DatabaseProxy.
 */
using FenreTix.Classes.DB;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes;

namespace FenreTix.Classes.DB
{
    public abstract class MITEBEX_DbProxyDependentService : MITEBEX_Service
    {
        public MITEBEX_DbProxyDependentService(MITEBEX_IService parent)
            : base(parent)
        {
            MITEBEX_DbProxyFactoryService proxyFactory = this.FindService<MITEBEX_DbProxyFactoryService>();
            if (proxyFactory == null)
            {
                throw new MITEBEX_InvalidOperationException(034536677000,
                    "Cannot generate a '" + Name
                    + "' without a valid db proxy service");
            }

            // GetNewProxy builds a new proxy object on each call, so each dependent service gets
            // its own proxy instead of a shared one.
            DatabaseProxy = proxyFactory.GetNewProxy();
            if (DatabaseProxy == null)
            {
                throw new MITEBEX_InvalidOperationException(532587657,
                    "Cannot generate a '" + Name
                    + "' without a valid db proxy");

            }
        }

        public MITEBEX_IDatabaseProxy DatabaseProxy { get; private set; }
    }
}
