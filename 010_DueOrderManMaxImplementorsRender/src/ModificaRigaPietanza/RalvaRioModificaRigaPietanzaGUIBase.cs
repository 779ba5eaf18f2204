/*
 * Base for the edit-line screen commands, defining the three key codes that the show command
 * assigns to its buttons and the event command maps to states.
 */
using log4net;

using zennoLia;

using Due.Globalization;
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public abstract class RalvaRioModificaRigaPietanzaGUIBase : RalvaRioComandaBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioModificaRigaPietanzaGUIBase));
              
        /// <summary>
        /// Each code must stay distinct, since the event command switches on the raw key value.
        /// </summary>
        protected const int BUTTON_EDIT_DESCR_KEY = 114;
        protected const int BUTTON_EDIT_PRICE_KEY = 115;

        protected const int BUTTON_BACK_TO_COMANDA_KEY = 116;

        protected RalvaRioModificaRigaPietanzaGUIBase()
        {

        }

        protected void ModificaRigaPietanzaPietanza(Due_OrderManDevice device, RigaComanda riga)
        {
            if (device.Comanda == null)
                return;
        }
    }
}
