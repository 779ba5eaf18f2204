/*
 * Renders the pending split-bill sub-order as a selectable list on the device display. Execute
 * clears the last rendered order total and fetches the sub-order, creating or refreshing it. It
 * then writes a header with the remaining total, followed by one entry per available row with an
 * optional right-aligned price. Finally it shows the list, marks it as open on the device and
 * waits for input, which the handle-event command processes.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.Sys;
using Due.Utils;
using zennoLia;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.ContiSeparati
{
    public sealed class RalvaRioContiSeparatiGUIShow : RalvaRioContiSeparatiGUIBase
	{
		#region Methods

		public RalvaRioContiSeparatiGUIShow()
		{
		}

		public bool ShowPriceOnRows
		{
			// Prices are shown unless the setting says otherwise, since true is the fallback.
			get { return GetAbsoluteSetting<bool>("ShowPriceOnRows", true); }
		}

		public int PriceMode
		{
			// Falls back to unit pricing when the setting is absent.
			get { return GetAbsoluteSetting("PriceMode", (int)PriceMode_tp.Unit); }
		}

		public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

            // azzera ultimo conto renderizzato
            RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);

            // contiene le righe del conto separato
            Due_OrderManSubOrderRows contoSeparato = ContiSeparatiManager.GetPendingSubOrder(device, createIfNotExists: true, updateIfExists: true);

            RigaComanda[] righeDisponibili = contoSeparato.GetRigheDisponibili();
            // The settings are read once, before the row loop.
            bool showPriceOnRows = ShowPriceOnRows;
            int priceMode = PriceMode;

            Display.ListfileOpen(ITEMS_LIST);
            Display.SetListType(3, 0, 0, 0);

            // parte header
            decimal printedTotal = contoSeparato.GetTotaleEuroResiduo();
            string  printedTotalStr = Due_MathUtils.ToMoney_00(printedTotal);
            // The header is the localized Title followed directly by the residual total; every
            // printed line ends with a carriage return.
            Display.PrintOEM(GetLocalizedString("Title") + printedTotalStr + '\r');

            // righe ordinabili
            int MAX_ORDER_ROW = 24;
            string rigaStr;
            decimal prezzo_per_riga;
            string prezzo_per_riga_str;
            int spaziBianchi;
            foreach (RigaComanda riga in righeDisponibili)
            {
                Display.SetEntryType(3, 0, (int)riga.qta, 0);
                rigaStr = riga.qta + " " + riga.descrizioneCompleta;

                if (showPriceOnRows)
                {
                    prezzo_per_riga = 0;
                    // A priceMode that matches neither Unit nor Total leaves the price at 0.
                    switch (priceMode)
                    {
                        case (int)PriceMode_tp.Unit:
                            prezzo_per_riga = Due_ComandaUtils.GetMoneyByUnitQuantity(riga);
                            break;
                        case (int)PriceMode_tp.Total:
                            prezzo_per_riga = Due_ComandaUtils.GetMoneyByTotalQuantity(riga);
                            break;
                    }
                    prezzo_per_riga_str = Due_MathUtils.ToMoney_00(prezzo_per_riga);
                    // The 3 covers the " (" and ")" around the price. With a 5-character price,
                    // the text part is sized to 24 - 5 - 3 = 16 characters, so the finished line
                    // is 24 long.
                    spaziBianchi = MAX_ORDER_ROW - prezzo_per_riga_str.Length - 3;
                    // inserisce il totale a destra di lunghezza pari a MAX_ORDER_ROW
                    rigaStr = Due_StringUtils.ToString(rigaStr, string.Empty, spaziBianchi, spaziBianchi, ' ');
                    rigaStr = rigaStr + " (" + prezzo_per_riga_str + ")";
                }
                rigaStr += '\r';
                Display.PrintOEM(rigaStr);
            }

            // renderizza la lista
            Display.ListfileClose();
            // The list is marked as open before it is shown, and the skip flag is set after
            // waiting starts.
            device.IsListOpenedOnDisplay = true;
            Display.ListfileShow(ITEMS_LIST, 1, 0, "");
            Display.DeviceWaitsForInput(device, true);
            device.SkipNextDeviceWaitsForInputAfterButtonX = true;

            return true;
		}

		#endregion
	}
}
