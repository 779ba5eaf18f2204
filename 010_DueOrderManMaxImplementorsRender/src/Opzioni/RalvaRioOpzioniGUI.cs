/*
 * Implements the options screen for a table. Show reloads the table's order and draws a column of
 * buttons; which buttons appear depends on whether an order exists and on the user's permissions.
 * HandleEvent maps each button's key code to the next workflow state. The key code constants on
 * the shared base class link the two: Show draws buttons with these codes and HandleEvent switches
 * on them. Load only renders the load message.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.Opzioni
{
    using System;
    using System.Collections;

    using Due.OrderMan.Core;
    using Due.OrderMan.Core.Entities;
    using Due.OrderMan.Core.Payments;
    using Due.OrderMan.Max.Implementors.Rendering.Comanda;
    using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
    using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;
    using Due.Sys;
    using Due.Utils;
    using Due.VisualBasic;

    using log4net;

    /// <summary>
    /// Key codes shared by the buttons drawn in Show and the switch in HandleEvent. They run
    /// consecutively from 127 to 139.
    /// </summary>
    public abstract class RalvaRioOpzioniGUIBase : RalvaRioComandaBase
    {
        public const int BUTTON_UNISCI_KEY = 127;
        public const int BUTTON_DIVIDI_KEY = 128;
        public const int BUTTON_SPOSTA_KEY = 129;
        public const int BUTTON_ATTIVA_KEY = 130;
        public const int BUTTON_STAMPA_DOCUMENTO_KEY = 131;
        public const int BUTTON_MODALITA_CONTO_KEY = 132;
        public const int BUTTON_CONTI_SEPARATI_KEY = 133;
        public const int BUTTON_FAX_DOCUMENTO_KEY = 134;
        public const int BUTTON_RECUPERO_PRECONTO_KEY = 135;
        public const int BUTTON_DELETE_ORDER_KEY = 136; 
        public const int BUTTON_LOGOUT_KEY = 137;
        public const int BUTTON_FIDELITY_KEY = 138; 
        public const int BUTTON_BACK_TO_COMANDA_KEY = 139;

        protected RalvaRioOpzioniGUIBase()
        {
            // Nothing to do
        }
    }

    public class RalvaRioOpzioniGUIComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioOpzioniGUIComponent(
            Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }

    public sealed class RalvaRioOpzioniGUIHandleEvent : RalvaRioOpzioniGUIBase
    {
        public RalvaRioOpzioniGUIHandleEvent()
        {
            // Nothing to do
        }

        #region Implementazione di Due_IMaxCommand

        /// <summary>
        /// Each recognised button sets LastResumableState and State to the same target and returns
        /// true.
        /// </summary>
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Executes a specific command
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);

            switch (device.LastKeyCode)
            {
                case BUTTON_UNISCI_KEY:
                    device.LastResumableState = "RENDER_UNISCI_TAVOLI_INPUT";
                    device.State = "RENDER_UNISCI_TAVOLI_INPUT";
                    return true;
                
                case BUTTON_DIVIDI_KEY:
                    device.LastResumableState = "RENDER_DIVIDI_TAVOLI_INPUT";
                    device.State = "RENDER_DIVIDI_TAVOLI_INPUT";
                    return true;
                
                case BUTTON_SPOSTA_KEY:
                    device.LastResumableState = "RENDER_SPOSTA_COMANDA_INPUT";
                    device.State = "RENDER_SPOSTA_COMANDA_INPUT";
                    return true;
                
                case BUTTON_ATTIVA_KEY:
                    device.LastResumableState = "RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT";
                    device.State = "RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT";
                    return true;

                // Before document printing opens, pending received money is cleared and its
                // currency set to the main currency, so the print flow starts with no amount
                // carried over.
                case BUTTON_STAMPA_DOCUMENTO_KEY:
                    RalvaRioStampaDocumentoUtils.ClearPendingReceivedMoney(device);

                    RalvaRioStampaDocumentoUtils.SetPendingReceivedMoneyCurrency(device, RalvaRioReceivedMoneyCurrency.MainCurrency);

                    device.LastResumableState = "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT";
                    device.State = "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT";
                    return true;

                // Toggles IsPricesVisible and returns to the order screen. The next Show picks the
                // button label from the new value.
                case BUTTON_MODALITA_CONTO_KEY:
                    device.IsPricesVisible = !(device.IsPricesVisible);
                    device.LastResumableState = "RENDER_MAIN";
                    device.State = "RENDER_MAIN";
                    return true;

                case BUTTON_CONTI_SEPARATI_KEY:
                    device.LastResumableState = "RENDER_CONTI_SEPARATI_MAIN";
                    device.State = "RENDER_CONTI_SEPARATI_MAIN";
                    return true;

                case BUTTON_RECUPERO_PRECONTO_KEY:
                    device.LastResumableState = "RENDER_RECUPERO_PRECONTO";
                    device.State = "RENDER_RECUPERO_PRECONTO";
                    return true;
                
                case BUTTON_FAX_DOCUMENTO_KEY:
                    device.LastResumableState = "RENDER_FAX_CENTRO_PRODUZIONE_GUI";
                    device.State = "RENDER_FAX_CENTRO_PRODUZIONE_GUI";
                    return true;

                case BUTTON_DELETE_ORDER_KEY:
                    device.LastResumableState = "FORCE_RENDER_DELETE_ORDER";
                    device.State = "FORCE_RENDER_DELETE_ORDER";
                    return true;

                case BUTTON_FIDELITY_KEY:
                    device.LastResumableState = "RENDER_FIDELITY_CREATION_GUI";
                    device.State = "RENDER_FIDELITY_CREATION_GUI";
                    return true;

                // Logout sends the device back to user selection as both its current and resumable
                // state.
                case BUTTON_LOGOUT_KEY:
                    device.State = "WAITING_USERNAME_SELECTION";
                    device.LastResumableState = "WAITING_USERNAME_SELECTION";
                    return true;
                
                // Going back also re-enables rendering, which Show checks before drawing anything.
                case BUTTON_BACK_TO_COMANDA_KEY:
                    device.LastResumableState = "RENDER_MAIN";
                    device.State = "RENDER_MAIN";
                    device.RenderingEnabled = true; 

                    return true;

                // -1 is the fallback from GetSingleKeyCode. It is passed on with "RENDER_MAIN" as
                // the state to fall back to.
                case -1:
                    return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, "RENDER_MAIN");
                
                // Any other code, including keys not drawn on this screen, goes to the display's
                // double-click handling.
                default:
                    return Display.HandleDoubleClick(device, device.LastKeyCode);
            }
        }
        #endregion
    }

    public sealed class RalvaRioOpzioniGUILoad : RalvaRioOpzioniGUIBase
    {
        #region Implementazione di Due_IMaxCommandLoader

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            return true;
        }
        #endregion
    }

    /// <summary>
    /// Draws the options window. The comanda and documents managers are taken from the pool once at
    /// construction.
    /// </summary>
    public sealed class RalvaRioOpzioniGUIShow : RalvaRioOpzioniGUIBase
    {
        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioOpzioniGUIShow));

        private readonly Due_OrderManComandaManager _comandaManager;
        private readonly Due_OrderManDocumentsManager _documentsManager;

        public RalvaRioOpzioniGUIShow()
        {
            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
            _documentsManager = Due_ManagersPool.GetManager<Due_OrderManDocumentsManager>();
        }

        #region Implementazione di Due_IMaxCommandShow

        /// <summary>
        /// Pending received money is cleared even when rendering is disabled, because the clearing
        /// happens before that check.
        /// </summary>
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            device.PropertyBag["PendingReceivedMoney"] = null;
            
            if (device.RenderingEnabled == false)
            {
                return false;
            }

            // Resets the stored last-rendered total to empty, as the other editing screens do.
            RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);

            // The width defaults to 160 when the parameters lack it. Buttons are 2 units narrower
            // than the window.
            int windowWidth = Due_HashtableUtils.SafeGet(parameters, Display.WidthParameterName, 160);
            int windowHeight = Due_HashtableUtils.SafeGet(parameters, Display.HeightParameterName, 160);

            int topButtonWidth = windowWidth - 2;

            // The order is reloaded from the table through the DAL price list rather than taken
            // from device.Comanda; with no table there is no order.
            zennoLia.Comanda reloadedComanda =
                device.Tavolo == null
                    ? null
                    : Due_ComandaUtils.LoadComanda(device.Tavolo, this.DAL.Listino);
            
            string windowTitle = GetLocalizedString("Title");
            if (reloadedComanda != null)
            {
                // The title gets the total of the reloaded order's rows, formatted by ToMoney_00
                // and placed into the localized "EuroTotal" text.
                windowTitle += 
                    string.Format(
                        GetLocalizedString("EuroTotal"), Due_MathUtils.ToMoney_00(Due_ComandaUtils.GetTotalMoney(Due_VBACollectionUtils.ToList<zennoLia.RigaComanda>(Due_ComandaUtils.GetRighe(reloadedComanda)))));
            }

            Display.MessageWindow(windowTitle);

            // Buttons stack downward from y=1 in steps of 15. Each helper returns the next free y.
            int yOffset = 1;
            int dividerYOffset = 0;
            int yStep = 15;

            // Without an order, the table-level commands are offered (merge, split, move,
            // sub-table activation); with one, the order-level commands.
            if (reloadedComanda == null)
            {
                yOffset = RenderNotOrderBasedCommands(device, topButtonWidth, yOffset, dividerYOffset, yStep);
            }
            else
            {
                yOffset = RenderOrderBasedCommands(device, topButtonWidth, reloadedComanda, yOffset, dividerYOffset, yStep);
            }

            // Fax and fidelity buttons appear in both cases, after the variable block. Example: an
            // order showing all six order buttons fills y=1 to 76, so fax sits at 91 and fidelity
            // at 106.
            Display.AddButtonCenterAligned(topButtonWidth, BUTTON_FAX_DOCUMENTO_KEY, GetLocalizedString("SendFax"), yOffset, dividerYOffset);
            yOffset += yStep;
            Display.AddButtonCenterAligned(topButtonWidth, BUTTON_FIDELITY_KEY, GetLocalizedString("CreateFidelity"), yOffset, dividerYOffset);

            // The divider and the Logout and Back buttons use fixed coordinates, (5,129) and
            // (90,129), independent of yOffset.
            Display.RenderHorizontalLine(160, 127);
            Display.AddButton(windowWidth, BUTTON_LOGOUT_KEY, GetLocalizedString("Logout"), 5, 129, 0);
            Display.AddButton(windowWidth, BUTTON_BACK_TO_COMANDA_KEY, GetLocalizedString("GoBack"), 90, 129, 0);

            Display.TouchEnable();
            return true;
        }

        /// <summary>
        /// Adds the order-level buttons in a fixed order, each only when its condition holds,
        /// advancing yOffset by yStep for each button drawn.
        /// </summary>
        private int RenderOrderBasedCommands(Due_OrderManDevice device, int windowWidth, 
                                             zennoLia.Comanda reloadedComanda, int yOffset, 
                                             int dividerYOffset, int yStep)
        {
            // While prices are visible the button reads "RoundMode", otherwise "PriceMode". Either
            // press toggles IsPricesVisible in HandleEvent.
            string priceButtonLabel =
                device.IsPricesVisible == true
                    ? GetLocalizedString("RoundMode")
                    : GetLocalizedString("PriceMode");
            
            Display.AddButtonCenterAligned(windowWidth, BUTTON_MODALITA_CONTO_KEY, priceButtonLabel, yOffset, dividerYOffset);
            yOffset += yStep;

            string pendingDocumentDescription;
            // Split receipts need a printable document and at least one row. The pending-document
            // description is not used.
            if (_documentsManager.IsDocumentPrintable(device, reloadedComanda, out pendingDocumentDescription) && 
                ((VBA._Collection)Due_ComandaUtils.GetRighe(reloadedComanda)).Count() > 0)
            {
                Display.AddButtonCenterAligned(windowWidth, BUTTON_CONTI_SEPARATI_KEY, GetLocalizedString("SplitReceipts"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            if (_comandaManager.IsEnabledRecuperoPrecontoTavolo(device))
            {
                Display.AddButtonCenterAligned(windowWidth, BUTTON_RECUPERO_PRECONTO_KEY, GetLocalizedString("RecoverTablePreTotal"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            string pendingDocumentDescription2;
            // Printing needs only the printable check, so this button can show for an order with
            // no rows when the documents manager allows it.
            if (_documentsManager.IsDocumentPrintable(device, reloadedComanda, out pendingDocumentDescription2))
            {
                Display.AddButtonCenterAligned(windowWidth, BUTTON_STAMPA_DOCUMENTO_KEY, GetLocalizedString("PrintDocument"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            // Deleting needs the "EliminazioneComanda" permission and at least one row; moving
            // needs only "SpostamentoComande".
            if (SecurityManager.CheckUserPermission("EliminazioneComanda", device.User.ID) &&
                ((VBA._Collection)Due_ComandaUtils.GetRighe(reloadedComanda)).Count() > 0)
            {
                Display.AddButtonCenterAligned(windowWidth, BUTTON_DELETE_ORDER_KEY, GetLocalizedString("DeleteOrder"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            if (SecurityManager.CheckUserPermission("SpostamentoComande", device.User.ID))
            {
                Display.AddButtonCenterAligned(windowWidth, BUTTON_SPOSTA_KEY, GetLocalizedString("MoveOrder"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            return yOffset;
        }

        /// <summary>
        /// Adds the table-level buttons, each gated by its own permission and stacked the same way.
        /// If no permission is granted, yOffset comes back unchanged.
        /// </summary>
        private int RenderNotOrderBasedCommands(Due_OrderManDevice device, int topButtonWidth,
                                                int yOffset, int dividerYOffset, int yStep)
        {
            if (SecurityManager.CheckUserPermission("UnioneTavoli", device.User.ID))
            {
                Display.AddButtonCenterAligned(topButtonWidth, BUTTON_UNISCI_KEY, GetLocalizedString("MergeTables"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            if (SecurityManager.CheckUserPermission("SeparazioneTavoli", device.User.ID))
            {
                Display.AddButtonCenterAligned(topButtonWidth, BUTTON_DIVIDI_KEY, GetLocalizedString("SplitTables"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            // Move is offered in both branches under the same "SpostamentoComande" permission.
            if (SecurityManager.CheckUserPermission("SpostamentoComande", device.User.ID))
            {
                Display.AddButtonCenterAligned(topButtonWidth, BUTTON_SPOSTA_KEY, GetLocalizedString("MoveOrder"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            if (SecurityManager.CheckUserPermission("AttivazioneSottotavoli", device.User.ID))
            {
                Display.AddButtonCenterAligned(topButtonWidth, BUTTON_ATTIVA_KEY, GetLocalizedString("ToggleSubTablesActivation"), yOffset, dividerYOffset);
                yOffset += yStep;
            }

            return yOffset;
        }
        #endregion
    }
}
