/*
 * Handles closing events from the split-bill item list by adding the picked order row to the
 * pending sub-order. Execute reads the list name, close reason, one-based index and multiplier
 * from the parameters, and acts only on ITEMS_LIST. Select adds a row and stays on the list; OK or
 * return adds a row and moves on to document printing; abort discards the sub-order and returns to
 * the options screen. False is returned when the list name is missing or the index is negative.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Sys;
using Due.Utils;
using zennoLia;
using EldaTor;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.ContiSeparati
{
    public sealed class RalvaRioContiSeparatiGUIHandleEvent : RalvaRioContiSeparatiGUIBase
	{
		#region Methods

		public RalvaRioContiSeparatiGUIHandleEvent()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

            // The last key code is stored before any validation, so it is updated even when the
            // event is then rejected.
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters);

            string listName = Due_HashtableUtils.SafeGet(parameters, "listName", string.Empty);
            if (!Due_StringUtils.HasContent(listName))
            {
                return false;
            }

            LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters);
            // A missing index defaults to -1 and makes Execute return false. Index 0 passes this
            // check, but AddRiga then adds nothing.
            int oneBasedIndex = Due_HashtableUtils.SafeGet(parameters, "index", -1);
            if (oneBasedIndex < 0)
            {
                return false;
            }
            // A missing multiplier means one unit.
            int quantity = Due_HashtableUtils.SafeGet(parameters, "multiplier", 1);

            switch (listName)
            {
                case ITEMS_LIST:
                    switch (closeReason)
                    {
                        case LIST_CLOSING_REASONS._LCRF1: // select item
                            // aggiunge la riga selezionata
                            AddRiga(device, oneBasedIndex, quantity);
                            break;
                        case LIST_CLOSING_REASONS._LCROK:
                        case LIST_CLOSING_REASONS._LCRF5: // return
                            AddRiga(device, oneBasedIndex, quantity);
                            device.State = "RENDER_STAMPA_DOCUMENTO_INPUT";
                            device.LastResumableState = "RENDER_STAMPA_DOCUMENTO_INPUT";
                            break;
                        // A scroll leaves both the sub-order and the state unchanged.
                        case LIST_CLOSING_REASONS._LCRERR: // scroll
                            // non fare nulla
                            break;
                        case LIST_CLOSING_REASONS._LCRABORT: // abort
                            ContiSeparatiManager.ResetSubOrder(device);
                            device.State = "RENDER_OPZIONI_GUI";
                            device.LastResumableState = "RENDER_OPZIONI_GUI";
                            break;
                    }
                    break;
            }

            // True is also returned for other list names and for close reasons with no case here.
            return true;
		}

        private void AddRiga(Due_OrderManDevice device, int oneBasedIndex, int multiplier)
        {
            Due_OrderManSubOrderRows contoSeparato = ContiSeparatiManager.GetPendingSubOrder(device, createIfNotExists: true, updateIfExists: false);

            RigaComanda[] righeDisponibili = contoSeparato.GetRigheDisponibili();
            if (oneBasedIndex < 1)
            {
                return;
            }
            // Index 1 maps to the first available row, righeDisponibili[0].
            RigaComanda rigaSelezionata = righeDisponibili[oneBasedIndex - 1];
            contoSeparato.AddRigaSelezionata(rigaSelezionata, multiplier);
        }

        #endregion
    }
}
