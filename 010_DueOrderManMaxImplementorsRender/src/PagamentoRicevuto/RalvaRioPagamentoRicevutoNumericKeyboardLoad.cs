/*
 * Load step of the received-money keyboard: it shows the load message and returns true, leaving
 * the keyboard itself to the show step.
 */
using System.Collections;

using log4net;

using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevuto
{
    public sealed class RalvaRioPagamentoRicevutoNumericKeyboardLoad : RalvaRioStampaDocumentoGUIBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioPagamentoRicevutoNumericKeyboardLoad));

        public RalvaRioPagamentoRicevutoNumericKeyboardLoad()
        {

        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);
		    return true;
        }
    }
}
