/*
 * Shared base for the preconto recovery steps. It holds the OK and back key codes and a documents
 * manager that is fetched from the managers pool on first use and then cached per instance.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.RecuperoPreconto
{
    public abstract class RalvaRioRecuperoPrecontoGUIBase : RalvaRioComandaBase
    {
        protected const int BUTTON_OK_KEY = 137;
        protected const int BUTTON_BACK_TO_OPZIONI_KEY = 138;

        private Due_OrderManDocumentsManager _lazyDocumentManager;

        protected Due_OrderManDocumentsManager DocumentsManager
        {
            get
            {
                if (_lazyDocumentManager == null)
                {
                    _lazyDocumentManager = Sys.Due_ManagersPool.GetManager<Due_OrderManDocumentsManager>();
                }
                return _lazyDocumentManager;
            }
        }
    }
}
