/*
 * Base for the edit-line button commands on the main screen, holding the touch key code and icon
 * name that the load and event commands share.
 */
using log4net;

using zennoLia;

using Due.Globalization;
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public abstract class RalvaRioModificaRigaPietanzaBase : RalvaRioComandaBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioModificaRigaPietanzaBase));

        /// <summary>
        /// Code sent when this button is touched; the event command compares the incoming key
        /// against it.
        /// </summary>
        protected const int BUTTON_MRP_KEY = 113;
        protected const string BUTTON_MRP_ICON = "morp";

        protected RalvaRioModificaRigaPietanzaBase()
        {

        }

        protected void ModificaRigaPietanzaPietanza(Due_OrderManDevice device, RigaComanda riga)
        {
            if (device.Comanda == null)
                return;
        }
    }
}
