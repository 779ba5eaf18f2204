/*
 * Handles key presses on the document-print screen. Payment buttons store the pending
 * received-money currency and open the matching entry screen, while the fidelity-creation and back
 * buttons switch screens, with back also clearing pending money. Remaining keys are read as an
 * offset from BUTTON_SELECT_TIPO_KEY into the document types, and a valid offset prints that
 * document. Printing checks permission, prints the pending split bill or else the whole order,
 * clears the pending money and routes to main or options.
 */
using EldaTor;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.Utils;
using Due.OrderMan.Core;
using zennoLia;
using log4net;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using System.Collections;
using Due.EasyPos.Documenti;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.Core.ContiSeparati;
using Due.Sys;

namespace Due.OrderMan.Max.Implementors.Rendering.StampaDocumento {
	public sealed class RalvaRioStampaDocumentoGUIHandleEvent : RalvaRioStampaDocumentoGUIBase {
		private ILog _log = LogManager.GetLogger(typeof(RalvaRioStampaDocumentoGUIHandleEvent));
		public RalvaRioStampaDocumentoGUIHandleEvent () { }

		/// <summary>
		/// Read from the absolute settings on every access, defaulting to false. When true, a
		/// successful print leads to options instead of main.
		/// </summary>
		public bool GoToOptionsAfterPrint {
			get {
				return GetAbsoluteSetting<bool>("GoToOptionsAfterPrint", false);
			}
		}

		public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters) {
			base.Execute(device, msg, parameters);
			device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);

			switch (device.LastKeyCode) {
				case BUTTON_SET_RECEIVED_MONEY_CASH:
					RalvaRioStampaDocumentoUtils.SetPendingReceivedMoneyCurrency(device, RalvaRioReceivedMoneyCurrency.MainCurrency);
					device.LastResumableState = "RENDER_RECEIVED_MONEY_CASH_GUI";
					device.State = "RENDER_RECEIVED_MONEY_CASH_GUI";
					return true;

				case BUTTON_SET_RECEIVED_MONEY_CASH2:
					RalvaRioStampaDocumentoUtils.SetPendingReceivedMoneyCurrency(device, RalvaRioReceivedMoneyCurrency.SecondaryCurrency);
					device.LastResumableState = "RENDER_RECEIVED_MONEY_CASH_GUI";
					device.State = "RENDER_RECEIVED_MONEY_CASH_GUI";
					return true;

				// Credit card and fidelity payments use the main currency; only the second cash
				// button selects the secondary currency.
				case BUTTON_SET_RECEIVED_MONEY_CREDIT_CARD:
					RalvaRioStampaDocumentoUtils.SetPendingReceivedMoneyCurrency(device, RalvaRioReceivedMoneyCurrency.MainCurrency);
					device.LastResumableState = "RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI";
					device.State = "RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI";
					return true;

				case BUTTON_SET_RECEIVED_MONEY_FIDELITY:
					RalvaRioStampaDocumentoUtils.SetPendingReceivedMoneyCurrency(device, RalvaRioReceivedMoneyCurrency.MainCurrency);
					device.LastResumableState = "RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI";
					device.State = "RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI";
					return true;

				case BUTTON_CREATE_FIDELITY:
					device.LastResumableState = "RENDER_FIDELITY_CREATION_GUI";
					device.State = "RENDER_FIDELITY_CREATION_GUI";
					return true;

				case BUTTON_BACK_TO_OPZIONI_KEY:
					RalvaRioStampaDocumentoUtils.ClearPendingReceivedMoney(device);
					device.LastResumableState = "RENDER_OPZIONI_GUI";
					device.State = "RENDER_OPZIONI_GUI";
					return true;

				// -1 is the default passed to GetSingleKeyCode. It goes to the unsupported-key
				// handler with the print input state as argument.
				case -1:
					return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, "RENDER_STAMPA_DOCUMENTO_INPUT");
			}

			// Document keys: one for each document type, as drawn by the Show
			int documentIndex = device.LastKeyCode - BUTTON_SELECT_TIPO_KEY;
			// For example, with three document types, keys BUTTON_SELECT_TIPO_KEY through
			// BUTTON_SELECT_TIPO_KEY+2 map to indexes 0 to 2. A key below the base gives a
			// negative index and falls through.
			if (documentIndex >= 0 && documentIndex < DocumentsManager.DocumentTypes.Count) {
				PrintDocument(device, GetTipoDocumento(documentIndex));
				return true;
			}

			return Display.HandleDoubleClick(device, device.LastKeyCode);
		}

		/// <summary>
		/// Prints the document chosen for the split bill being paid, or else for the whole order, with the
		/// payments received, then goes back to the order (or to the options)
		/// </summary>
		private void PrintDocument (Due_OrderManDevice device, Due_DocumentType documentType) {
			// The permission name is "StampaDocumento" followed by the type's PermissionKey. A
			// refusal is logged and keeps the device on the print input screen without printing.
			if (!SecurityManager.CheckUserPermission("StampaDocumento" + documentType.PermissionKey, device.User.ID)) {
				Due_OrderManDeviceLogUtils.Info(_log, device, "User is not allowed to print " + documentType);
				device.LastResumableState = "RENDER_STAMPA_DOCUMENTO_INPUT";
				device.State = "RENDER_STAMPA_DOCUMENTO_INPUT";
				return;
			}
			try {
				Due_OrderManSubOrdersManager contiSeparatiManager = Due_ManagersPool.GetManager<Due_OrderManContiSeparatiManager>();
				// A pending split bill is printed on its own and then reset on the device. Only
				// when none is pending is the whole order printed with DAL.Listino.
				Due_OrderManSubOrderRows contoSeparato = contiSeparatiManager.GetPendingSubOrder(device, false, false);
				if (contoSeparato != null) {
					DocumentsManager.PrintSplitDocument(device, documentType, contoSeparato);
					contiSeparatiManager.ResetSubOrder(device);
				}
				else {
					DocumentsManager.PrintDocument(device, documentType, DAL.Listino);
				}
				// Clearing runs only after a successful print, so a failure keeps the pending
				// received money and the last added item.
				RalvaRioStampaDocumentoUtils.ClearPendingReceivedMoney(device);
				device.LastAddedPietanza = null;
				device.LastResumableState = GoToOptionsAfterPrint ? "RENDER_OPZIONI_GUI" : "RENDER_MAIN";
				device.State = device.LastResumableState;
			}
			catch (Due_OrderManException e) {
				Due_OrderManDeviceLogUtils.Error(_log, device, "Document is not printable for " + device, e);
				Display.MessageBox(GetLocalizedString("Title"), e.Message);
				device.LastResumableState = "RENDER_STAMPA_DOCUMENTO_INPUT";
				device.State = "RENDER_STAMPA_DOCUMENTO_INPUT";
			}
		}
	}
}
