using System;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.Sys;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.DeleteOrder {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioDeleteOrderGUIBase"/>
    ///</summary>
    public abstract class RalvaRioDeleteOrderGUIBase : RalvaRioComandaBase {
        /// <summary>
        /// Chiave pulsante procedi
        /// </summary>
        protected const Int32 BUTTON_PROCEDI_KEY = 128;
        /// <summary>
        /// Chiave del pulsante <b>BACK</b> alla comanda
        /// </summary>
        protected const Int32 BUTTON_BACK_TO_COMANDA_KEY = 133;
    }
}
