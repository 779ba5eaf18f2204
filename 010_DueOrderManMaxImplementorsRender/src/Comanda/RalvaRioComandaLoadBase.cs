using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver;
using Due.Sys;
using zennoLia;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.Comanda {
    /// <summary>
    /// Abstract base class for comanda's load command
    /// </summary>
    public abstract class RalvaRioComandaLoadBase : RalvaRioComandaBase {

        /// <summary>
        /// Nome utilizzato per fare il rendering della lista contestuale
        /// </summary>
        public const string LIST_NAME_REMOVE_ACTIONS = "lnra";

        #region C_TOR
        public RalvaRioComandaLoadBase() {
        }
        #endregion

    }

    /// <summary>
    /// Implementazione splash screen di caricamento della visualizzazione della comanda
    /// </summary>
    public sealed class RalvaRioComandaGestureLoad : RalvaRioComandaLoadBase {

        #region Ctor

        public RalvaRioComandaGestureLoad()
            : base() {
        }

        #endregion

        #region Overridings

        /// <summary>
        /// Esegue il comando di rendering della splash screen di caricamento
        /// </summary>
        /// <param name="device">Device</param>
        /// <param name="msg">Tipo di azione compiuta</param>
        /// <param name="parameters">Parametri specifici dell'azione</param>
        /// <returns>Il risultato dell'operazione</returns>
        public override bool Execute( Due_OrderManDevice device, string msg, Hashtable parameters ) {

            base.Execute( device, msg, parameters );

            RenderLoadMessage( device, msg );

            return true;
        }
        #endregion

    }
}
