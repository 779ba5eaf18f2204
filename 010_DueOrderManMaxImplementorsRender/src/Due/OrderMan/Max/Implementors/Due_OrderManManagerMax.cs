/*
 * Runs the screen workflow of handheld ordering devices as a state machine kept per device. Each
 * incoming device event becomes a parameter table, and its device is found by serial number; a
 * power-on event from an unknown serial creates the device. The function registered for the pair
 * of event key and device state then runs, falling back to the function registered under "*". Most
 * screens follow one cycle: a Render method has a named workflow component draw and stores a
 * WAITING_ state, and the matching handler passes the next event to the same component, which
 * leaves a request in device.State that a switch turns into the next Render call. Steps that need
 * key code 17 go through Waiting17For methods that park the device until that key arrives.
 * Components are built by reflection from the configuration section named after this class, and
 * power-on either preloads every component or resumes from LastResumableState before login.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using Due.Data;
using Due.EasyPos;
using Due.Globalization;
using Due.OrderMan.Core;
using Due.OrderMan.Core.ContiSeparati;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.Max.Implementors.Rendering;
using Due.OrderMan.Clienti;
using Due.OrderMan.Max.Implementors.Rendering.Variazioni;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.OrderMan.Max.Implementors.Rendering.FaxCentroProduzione;
using Due.OrderMan.Max.Implementors.Rendering.FaxRiga;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;
using Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced;
using Due.OrderMan.Max.Implementors.Rendering.Clienti;
using Due.Security;
using Due.Sys;
using Due.Utils;
using zennoLia;
using VBA;

namespace Due.OrderMan.Max.Implementors
{
    /// <summary>
    /// Instance data is limited to the function map, the component list, a stopwatch and a few
    /// cached settings. The drivers and managers it calls (display, channel, DAL, devices, antenna,
    /// users, fax and menu card handlers) are cached in static fields, so every instance of the
    /// class shares them.
    /// </summary>
    public sealed class Due_OrderManManagerMax :
        Due_BaseManager,
        Due_IOrderManBaseManager
    {
        private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(Due_OrderManManagerMax));

        /// <summary>
        /// Cached comanda manager, fetched from the managers pool by the ComandaManager property on
        /// first use. Unlike most of the caches further down, this one is an instance field, not a
        /// static one.
        /// </summary>
        private Due_OrderManComandaManager _lazyComandaManager;

        #region RenderSpostaRigheComandaGUI

        /// <summary>
        /// Shows the screen for moving order rows. Menu card keys are switched to FullDeactive and
        /// the display is blanked before the component draws. The input wait is armed only when
        /// Render reports that the component expects input. Both state fields are written after
        /// Render, so any state the component set while drawing is replaced by the waiting state.
        /// </summary>
        private void RenderSpostaRigheComandaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderSpostaRigheComandaGUI", parameters);

            // The schema name goes to MenuCardHandler.Execute. Full-screen GUIs in this class use
            // FullDeactive. The main screen uses FullActive when a table and an order are selected
            // and OnlyOptions when they are not.
            SetMenuCard(device, "FullDeactive");
            Display.Blank(device);

            // The indexer key must match the ComponentKey of an enabled entry in the configuration
            // section, because InitWorkFlowComponentsFromConfiguration only adds enabled
            // components to Components.
            Due_OrderManWorkFlowComponent cmp = Components["SpostaRigheComandaGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            // LastResumableState is the value PowerOnDontLoadData copies back into State after a
            // power cycle, so a device switched off here comes back to this screen.
            device.LastResumableState = "WAITING_ACTION_ON_SPOSTA_RIGHE_COMANDA_GUI";
            device.State = "WAITING_ACTION_ON_SPOSTA_RIGHE_COMANDA_GUI";
        }

        /// <summary>
        /// InitFunctions maps ListItemSelected, TouchButtonPressed and KeybStringInstr in the
        /// move-rows waiting state to this method. When HandleFeedback returns true, the component
        /// has left a request in device.State. Only the four requests listed lead to another
        /// screen. Any other value stays in State as the component wrote it, and nothing is drawn
        /// here.
        /// </summary>
        private void HandleEventOnSpostaRigheComandaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["SpostaRigheComandaGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_SPOSTA_RIGHE_COMANDA_INPUT":
                        RenderSpostaRigheComandaGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI":
                        RenderSelezionaTavoloByGraphicGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        #endregion

        #region RenderCreazioneFidelityGUI

        /// <summary>
        /// Unlike most screens, this one ignores the result of Render and never arms an input wait.
        /// The data typed for the new fidelity card then arrives as KeybStringInstr in
        /// WAITING_ACTION_ON_FIDELITY_CARD_CREATION_GUI, which InitFunctions maps to
        /// ProcessInputCreazioneFidelity.
        /// </summary>
        private void RenderCreazioneFidelityGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderCreazioneFidelityGUI", parameters);

            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["CreazioneFidelityGUI"];
            cmp.Render(device, string.Empty, parameters);
            device.LastResumableState = "WAITING_ACTION_ON_FIDELITY_CARD_CREATION_GUI";
            device.State = "WAITING_ACTION_ON_FIDELITY_CARD_CREATION_GUI";
        }

        /// <summary>
        /// When the component accepts the input, control goes straight to the key-17 gate with the
        /// same parameters. If this event already carries key code 17, the flow moves on at once.
        /// Otherwise the device stays in the WAITING_17 state until a TouchButtonPressed event
        /// brings that key.
        /// </summary>
        private void ProcessInputCreazioneFidelity(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputCreazioneFidelity", parameters);
            
            Due_OrderManWorkFlowComponent cmp = Components["CreazioneFidelityGUI"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {
                Waiting17ForRenderCreazioneFidelityGUI(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// Reached from ProcessInputCreazioneFidelity and, through InitFunctions, from
        /// TouchButtonPressed in WAITING_17_ON_FIDELITY_CARD_CREATION_GUI. The state is written
        /// first, so an event without key code 17 leaves the device parked here. GetSingleKeyCode
        /// gets -1 as its fallback, and -1 never matches 17. With 17, the value-edit screen
        /// follows, drawn with null event args and null parameters.
        /// </summary>
        private void Waiting17ForRenderCreazioneFidelityGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            device.LastResumableState = "WAITING_17_ON_FIDELITY_CARD_CREATION_GUI";
            device.State = "WAITING_17_ON_FIDELITY_CARD_CREATION_GUI";

            // LastKeyCode is stored on the device whatever the key turns out to be, including the
            // -1 fallback.
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                RenderEditValoreFidelityGUI(device, null, null, callingContext, isError);
            }
        }

        /// <summary>
        /// Runs on MsgBoxClosed in HANDLE_ERROR_ON_FIDELITY_CARD_CREATION_GUI. Without an open
        /// order the options screen is shown; with one, the document-print screen is shown. Both
        /// get null event args and null parameters.
        /// </summary>
        private void HandleErrorOnFidelityCardCreationGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            if (device.Comanda == null) {
                RenderOpzioniGUI(device, null, null, callingContext, isError);
            } else {
                RenderStampaDocumentoGUI(device, null, null, callingContext, isError);
            }
        }


        #endregion

        #region RenderEditValoreFidelityGUI

        /// <summary>
        /// Same drawing steps as the creation screen, and again no input wait is armed. Besides the
        /// key-17 path above, InitFunctions also reaches this method through KeybStringInstr in
        /// RENDER_FIDELITY_VALUE_EDIT.
        /// </summary>
        private void RenderEditValoreFidelityGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderEditValoreFidelityGUI", parameters);

            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["EditValoreFidelityGUI"];
            cmp.Render(device, string.Empty, parameters);
            device.LastResumableState = "WAITING_ACTION_ON_FIDELITY_VALUE_EDIT_GUI";
            device.State = "WAITING_ACTION_ON_FIDELITY_VALUE_EDIT_GUI";
        }

        /// <summary>
        /// Input for the edited value arrives as KeybStringInstr in
        /// WAITING_ACTION_ON_FIDELITY_VALUE_EDIT_GUI. When the component accepts it, the same event
        /// goes on to the key-17 gate below.
        /// </summary>
        private void ProcessInputEditValoreFidelity(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputEditValoreFidelity", parameters);

            Due_OrderManWorkFlowComponent cmp = Components["EditValoreFidelityGUI"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {
                Waiting17ForRenderEditValoreFidelityGUI(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// The same key-17 gate. After the value edit, the flow returns to the options screen when
        /// no order is open and to document print otherwise, the choice
        /// HandleErrorOnFidelityCardCreationGUI also makes.
        /// </summary>
        private void Waiting17ForRenderEditValoreFidelityGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            device.LastResumableState = "WAITING_17_ON_FIDELITY_VALUE_EDIT_GUI";
            device.State = "WAITING_17_ON_FIDELITY_VALUE_EDIT_GUI";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                if (device.Comanda == null) {
                    RenderOpzioniGUI(device, null, null, callingContext, isError);
                } else {
                    RenderStampaDocumentoGUI(device, null, null, callingContext, isError);
                }
            }
        }
        #endregion

        #region RenderReceivedMoneyFidelityCardGUI
        /// <summary>
        /// State is written before the keyboard component renders, the reverse of the GUI screens.
        /// Because of that order, a state the component sets during Render is kept. The display,
        /// menu card and fax are left as they were.
        /// </summary>
        private void RenderReceivedMoneyFidelityCardGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            device.LastResumableState = "WAITING_ACTION_ON_RECEIVED_MONEY_FIDELITY_CARD_GUI";
            device.State = "WAITING_ACTION_ON_RECEIVED_MONEY_FIDELITY_CARD_GUI";
            Due_OrderManWorkFlowComponent cmp = Components["SetPagamentoRicevutoFidelityCardKeyboard"];
            cmp.Render(device, null, parameters);
        }

        /// <summary>
        /// Input is accepted by the fidelity-card payment keyboard. Once HandleFeedback returns
        /// true, the same parameters are checked for key code 17.
        /// </summary>
        private void ProcessInputReceivedMoneyFidelityCard(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputReceivedMoneyFidelityCard", parameters);
            Due_OrderManWorkFlowComponent cmp = Components["SetPagamentoRicevutoFidelityCardKeyboard"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {
                Waiting17ForRenderReceivedMoneyFidelityCardGUI(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// With key code 17 the document-print screen is drawn again, with null event args and null
        /// parameters. Any other key leaves the device in this WAITING_17 state, where
        /// TouchButtonPressed events come back here.
        /// </summary>
        private void Waiting17ForRenderReceivedMoneyFidelityCardGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            device.LastResumableState = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI";
            device.State = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                RenderStampaDocumentoGUI(device, null, null, callingContext, isError);
            }
        }

        /// <summary>
        /// MsgBoxClosed in HANDLE_ERROR_ON_FIDELITY_CARD_GUI returns to the document-print screen
        /// whether or not an order is open.
        /// </summary>
        private void HandleErrorOnFidelityCardGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            RenderStampaDocumentoGUI(device, null, null, callingContext, isError);
        }
        #endregion

        #region RenderReceivedMoneyCreditCardGUI
        /// <summary>
        /// Credit-card payment keyboard. As for the other keyboards, state is set before Render, so
        /// the component may replace it.
        /// </summary>
        private void RenderReceivedMoneyCreditCardGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            device.LastResumableState = "WAITING_ACTION_ON_RECEIVED_MONEY_CREDIT_CARD_GUI";
            device.State = "WAITING_ACTION_ON_RECEIVED_MONEY_CREDIT_CARD_GUI";
            Due_OrderManWorkFlowComponent cmp = Components["SetPagamentoRicevutoCartaDiCreditoKeyboard"];
            cmp.Render(device, null, parameters);
        }

        /// <summary>
        /// Input handled by the credit-card payment keyboard moves on to the key-17 gate on the
        /// same event.
        /// </summary>
        private void ProcessInputReceivedMoneyCreditCard(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputReceivedMoneyCreditCard", parameters);
            Due_OrderManWorkFlowComponent cmp = Components["SetPagamentoRicevutoCartaDiCreditoKeyboard"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {
                Waiting17ForRenderReceivedMoneyCreditCardGUI(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// Key code 17 sends the device back to the document-print screen with null parameters.
        /// Other keys keep it waiting here.
        /// </summary>
        private void Waiting17ForRenderReceivedMoneyCreditCardGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            device.LastResumableState = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI";
            device.State = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                RenderStampaDocumentoGUI(device, null, null, callingContext, isError);
            }
        }
        #endregion

        #region ForceRenderDeleteOrder

        /// <summary>
        /// Reached from KeybStringInstr in FORCE_RENDER_DELETE_ORDER, and also from
        /// HandleEventOnMain or the options screen when their component asks for it. It follows the
        /// usual render cycle with the menu card and fax switched off.
        /// </summary>
        private void ForceRenderDeleteOrder(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["DeleteOrderGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_DELETE_ORDER_GUI";
            device.State = "WAITING_ACTION_ON_DELETE_ORDER_GUI";
        }

        /// <summary>
        /// RENDER_LOCKED_MAIN blanks the display before calling RenderLockedMain, which does not
        /// blank it itself, unlike ForceRenderMain.
        /// </summary>
        private void HandleEventOnDeleteOrderGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["DeleteOrderGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_LOCKED_MAIN":
                        Display.Blank(device);
                        RenderLockedMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        /// <summary>
        /// Mapped to KeybStringInstr in the delete-order waiting state. A key-code string longer
        /// than one character counts as a running macro and is ignored. A single key, or none,
        /// re-arms the input wait only if the device is still on this screen and not already
        /// waiting. Example: one key code with IsWaitingUserInput false re-arms the wait, while
        /// three key codes do nothing.
        /// </summary>
        private void UnlockOnDeleteOrderGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            string keyCodes = MelviTro.GetKeyCodes(parameters);
            bool isRunningMacro = keyCodes != null && keyCodes.Length > 1;
            if (device.State == "WAITING_ACTION_ON_DELETE_ORDER_GUI" && !device.IsWaitingUserInput && !isRunningMacro)
            {
                Display.DeviceWaitsForInput(device, true);
            }
        }

        #endregion

        #region RenderSelezionaTavoloByGraphicGUI

        /// <summary>
        /// Unlike the other full screens, this one leaves the menu card in OnlyOptions. Matching
        /// that, UnlockSelezionaTavoloByGraphicGUI forwards a scan code arriving in this state to
        /// the MenuCard component.
        /// </summary>
        private void RenderSelezionaTavoloByGraphicGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            SetMenuCard(device, "OnlyOptions");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["SelectTavoloByGraphic"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
            device.State = "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
        }

        /// <summary>
        /// InitFunctions maps TouchButtonPressed, ListItemSelected, MsgBoxClosed and ListClosed in
        /// the table-map state to this method, and also ListItemSelected and ListClosed in
        /// WAITING_SELEZIONA_SALA_BY_GRAPHIC_GUI. The component's request decides the next step. It
        /// may redraw the map, feed the room-selection state again, open the table-lock screen, or,
        /// for any other value, go to the main screen.
        /// </summary>
        private void HandleEventOnSelezionaTavoloByGraphicGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["SelectTavoloByGraphic"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                if (device.State == "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI")
                {
                    RenderSelezionaTavoloByGraphicGUI(device, originalEventArgs, parameters, callingContext, isError);
                }
                else if (device.State == "WAITING_SELEZIONA_SALA_BY_GRAPHIC_GUI")
                {
                    // When the component has moved to the room-selection state, the same
                    // parameters are fed to it a second time, now with string.Empty as the
                    // context. The result of that call is not checked.
                    cmp = Components["SelectTavoloByGraphic"];
                    cmp.HandleFeedback(device, string.Empty, parameters);
                }
                else if (device.State == "RENDER_BLOCCO_TAVOLO_INPUT")
                {
                    RenderBloccoTavoloGUI(device, originalEventArgs, parameters, callingContext, isError);
                }
                else
                {
                    // Redirect to main
                    if (((RalvaRioTavoloByGraphicHandleEvent) cmp.FeedbackHandler).ResetCurrentPageIndexOnEnterTable)
                    {
                        // The cast above requires the component's feedback handler to be a
                        // RalvaRioTavoloByGraphicHandleEvent. Only when its
                        // ResetCurrentPageIndexOnEnterTable flag is set does the stored page go
                        // back to 0; otherwise the table map reopens on the page it was on.
                        RalvaRioTavoloByGraphicBase.SetCurrentPageIndex(device, 0);
                    }
                    // forceMain makes RenderMain skip its redirect to table selection. Without it,
                    // with TableSelectionIsMainScreen on, a device with a room but no table would
                    // be sent straight back to this screen instead of the main screen.
                    parameters.SafeSet("forceMain", true);
                    ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                }
            }
        }

        #endregion


        #region RenderRecuperoPrecontoGUI

        /// <summary>
        /// Screen for recovering a pre-bill. It follows the usual render cycle with the menu card
        /// and fax off, and leaves WAITING_ACTION_ON_RECUPERO_PRECONTO_GUI for TouchButtonPressed
        /// events.
        /// </summary>
        private void RenderRecuperoPrecontoGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderRecuperoPrecontoGUI", parameters);

            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["RecuperoPrecontoGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_RECUPERO_PRECONTO_GUI";
            device.State = "WAITING_ACTION_ON_RECUPERO_PRECONTO_GUI";
        }

        /// <summary>
        /// Only touch events are mapped for this screen. The component can ask to redraw it, or to
        /// go to the options or main screens.
        /// </summary>
        private void HandleEventOnRecuperoPrecontoGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["RecuperoPrecontoGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_RECUPERO_PRECONTO":
                        RenderRecuperoPrecontoGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        #endregion

        #region RenderStampaDocumentoGUI

        /// <summary>
        /// Resets the payment bookkeeping before showing the print screen. Pending received money
        /// is cleared, the amount to collect becomes the whole order's total, and the currency goes
        /// back to the main one. This needs a non-null parameters table, because of the indexer
        /// writes, and an open order. RenderPrintDocument does the same reset with a sub-order
        /// total instead.
        /// </summary>
        private void RenderAndResetStampaDocumentoGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderAndResetStampaDocumentoGUI", parameters);
            // The current room and table are handed to the component as defaults under salaDefault
            // and tavoloDefault.
            parameters["salaDefault"] = device.Sala;
            parameters["tavoloDefault"] = device.Tavolo;
            RalvaRioStampaDocumentoUtils.ClearPendingReceivedMoney(device);
            RalvaRioStampaDocumentoUtils.SetTotalMoneyToTakeFromCustomer(device, device.Comanda.GetTotalMoney());
            RalvaRioStampaDocumentoUtils.SetPendingReceivedMoneyCurrency(device, RalvaRioReceivedMoneyCurrency.MainCurrency);
            RenderStampaDocumentoGUI(device, originalEventArgs, parameters, callingContext, isError);
        }

        /// <summary>
        /// The shared document-print screen that every payment path returns to. A caller can
        /// suppress the input wait by putting false under enableWaitingForInput. The value defaults
        /// to true, so normally the wait is armed whenever Render asks for it.
        /// </summary>
        private void RenderStampaDocumentoGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderStampaDocumentoGUI", parameters);

            bool enableWaitingForInput = parameters.SafeGet("enableWaitingForInput", true);

            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["StampaDocumentoGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                if (enableWaitingForInput)
                {
                    Display.DeviceWaitsForInput(device, true);
                }
            }
            device.LastResumableState = "WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI";
            device.State = "WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI";
        }

        /// <summary>
        /// Hub of the payment flow. The print component asks for the fidelity, cash or credit-card
        /// keyboards, split bill, options, main or locked main through the value it leaves in
        /// device.State. InitFunctions maps ListItemSelected, TouchButtonPressed and MsgBoxClosed
        /// in the print waiting state here, as well as ListClosed in
        /// WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI.
        /// </summary>
        private void HandleEventOnStampaDocumentoGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["StampaDocumentoGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_FIDELITY_CREATION_GUI":
                        RenderCreazioneFidelityGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI":
                        RenderReceivedMoneyFidelityCardGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_STAMPA_DOCUMENTO_INPUT":
                        RenderStampaDocumentoGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_CONTI_SEPARATI_MAIN":
                        RenderContiSeparatiGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_RECEIVED_MONEY_CASH_GUI":
                        RenderReceivedMoneyCashGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI":
                        RenderReceivedMoneyCreditCardGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT":
                        RenderAndResetStampaDocumentoGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_LOCKED_MAIN":
                        RenderLockedMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        #endregion

        #region RenderSpostaComandaGUI

        /// <summary>
        /// Only the display is blanked here. The menu card and fax stay as the previous screen left
        /// them, which is FullDeactive when the options screen opened it.
        /// </summary>
        private void RenderSpostaComandaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderSpostaComandaGUI", parameters);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["SpostaComandaGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_SPOSTA_COMANDA_GUI";
            device.State = "WAITING_ACTION_ON_SPOSTA_COMANDA_GUI";
        }

        /// <summary>
        /// Mapped for ListItemSelected and TouchButtonPressed. The component can ask to redraw this
        /// screen or to go to the options or main screens.
        /// </summary>
        private void HandleEventOnSpostaComandaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["SpostaComandaGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_SPOSTA_COMANDA_INPUT":
                        RenderSpostaComandaGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        #endregion

        #region RenderDividiTavoliGUI

        /// <summary>
        /// Screen for splitting tables. Like the move-order screen, it blanks the display and
        /// leaves the menu card and fax untouched.
        /// </summary>
        private void RenderDividiTavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderDividiTavoliGUI", parameters);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["DividiTavoliGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_DIVIDI_TAVOLI_GUI";
            device.State = "WAITING_ACTION_ON_DIVIDI_TAVOLI_GUI";
        }

        /// <summary>
        /// List picks and touches both go through the same component. Requests other than the three
        /// listed draw nothing.
        /// </summary>
        private void HandleEventOnDividiTavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["DividiTavoliGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_DIVIDI_TAVOLI_INPUT":
                        RenderDividiTavoliGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        #endregion

        #region RenderUnisciTavoliGUI

        /// <summary>
        /// Screen for joining tables. The debug call is wrapped in an IsDebugEnabled check, which
        /// only saves building the log call when debug logging is off.
        /// </summary>
        private void RenderUnisciTavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (_log.IsDebugEnabled)
            {
                Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderUnisciTavoliGUI", parameters);
            }
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["UnisciTavoliGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_UNISCI_TAVOLI_GUI";
            device.State = "WAITING_ACTION_ON_UNISCI_TAVOLI_GUI";
        }

        /// <summary>
        /// Same dispatch as the split-tables handler, with the join-tables redraw request.
        /// </summary>
        private void HandleEventOnUnisciTavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["UnisciTavoliGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_UNISCI_TAVOLI_INPUT":
                        RenderUnisciTavoliGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        #endregion

        #region RenderReceivedMoneyCashGUI

        /// <summary>
        /// Cash payment keyboard. State is written before Render, so the component may still change
        /// it.
        /// </summary>
        private void RenderReceivedMoneyCashGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            device.LastResumableState = "WAITING_ACTION_ON_RECEIVED_MONEY_CASH_GUI";
            device.State = "WAITING_ACTION_ON_RECEIVED_MONEY_CASH_GUI";
            Due_OrderManWorkFlowComponent cmp = Components["SetPagamentoRicevutoContantiKeyboard"];
            cmp.Render(device, null, parameters);
        }

        /// <summary>
        /// Cash input accepted by the keyboard goes on to the key-17 gate on the same event.
        /// </summary>
        private void ProcessInputReceivedMoneyCash(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputReceivedMoneyCash", parameters);
            Due_OrderManWorkFlowComponent cmp = Components["SetPagamentoRicevutoContantiKeyboard"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {
                Waiting17ForRenderReceivedMoneyCashGUI(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// Key code 17 returns to document print with null parameters. Until then,
        /// TouchButtonPressed events in this state come back here.
        /// </summary>
        private void Waiting17ForRenderReceivedMoneyCashGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            device.LastResumableState = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_CASH_GUI";
            device.State = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_CASH_GUI";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                RenderStampaDocumentoGUI(device, null, null, callingContext, isError);
            }
        }
        #endregion

        #region ForceRenderStorageProblems

        /// <summary>
        /// Reached from KeybStringInstr in FORCE_RENDER_STORAGE_PROBLEMS, and from
        /// HandleEventOnMain when the main component leaves WAITING_ACTION_ON_STORAGE_PROBLEMS_GUI
        /// in State.
        /// </summary>
        private void ForceRenderStorageProblems(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["StorageProblemsGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_STORAGE_PROBLEMS_GUI";
            device.State = "WAITING_ACTION_ON_STORAGE_PROBLEMS_GUI";
        }

        /// <summary>
        /// Only touch events are mapped. The component can send the device to the locked main
        /// screen, with a blank first, or to the main screen.
        /// </summary>
        private void HandleEventOnStorageProblemsGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["StorageProblemsGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_LOCKED_MAIN":
                        Display.Blank(device);
                        RenderLockedMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        #endregion

        #region RenderSelezionaTavoloByKeyboardGUI

        /// <summary>
        /// Table selection by typing, used in place of the table map when
        /// PrioritizeTableSelectionUsingKeyboard is on. The result of Render is ignored. The typed
        /// value arrives as KeybStringInstr in the waiting state and goes to
        /// ProcessInputSelezionaTavoloByKeyboardGUI.
        /// </summary>
        private void RenderSelezionaTavoloByKeyboardGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {

            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["SelectTavoloByKeyboard"];
            cmp.Render(device, string.Empty, parameters);
            device.LastResumableState = "WAITING_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI";
            device.State = "WAITING_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI";
        }

        /// <summary>
        /// The keyboard component accepts the typed table. On acceptance, the same event is checked
        /// for key code 17.
        /// </summary>
        private void ProcessInputSelezionaTavoloByKeyboardGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["SelectTavoloByKeyboard"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {
                Waiting17ForSelezionaTavoloByKeyboardGUI(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// When the typed table is accepted and key code 17 arrives, the main screen is forced with
        /// null event args and null parameters.
        /// </summary>
        private void Waiting17ForSelezionaTavoloByKeyboardGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            device.LastResumableState = "WAITING_17_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI";
            device.State = "WAITING_17_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                ForceRenderMain(device, null, null, callingContext, isError);
            }
        }
        #endregion

        #region RenderFaxCentroProduzioneGUI
        
        /// <summary>
        /// Production-centre fax screen. The options screen sets resetGuiFax before calling this
        /// method; redraws requested by the component itself reuse whatever parameters came with
        /// the event.
        /// </summary>
        private void RenderFaxCentroProduzioneGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["FaxCentroProduzione"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI";
            device.State = "WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI";
        }

        /// <summary>
        /// Also mapped for FAXReceived2 in its own waiting state. Because the exact state is looked
        /// up before "*", that mapping takes precedence over HandleFax on this screen.
        /// </summary>
        private void HandleEventOnFaxCentroProduzioneGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["FaxCentroProduzione"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_FAX_CENTRO_PRODUZIONE_GUI":
                        RenderFaxCentroProduzioneGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }
        #endregion

        #region RenderContiSeparatiGUI
        
        /// <summary>
        /// ResetSubOrder is run for this device before the split-bill component draws. The pooled
        /// manager is cast to Due_OrderManSubOrdersManager to reach that method.
        /// </summary>
        private void RenderContiSeparatiGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManContiSeparatiManager contiSeparatiManager = Due_ManagersPool.GetManager<Due_OrderManContiSeparatiManager>();
            ((Due_OrderManSubOrdersManager)contiSeparatiManager).ResetSubOrder(device);

            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["ContiSeparati"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_CONTI_SEPARATI_GUI";
            device.State = "WAITING_ACTION_ON_CONTI_SEPARATI_GUI";
        }

        /// <summary>
        /// A request of WAITING_ACTION_ON_CONTI_SEPARATI_GUI means the component stays on its
        /// screen, so nothing is drawn. RENDER_STAMPA_DOCUMENTO_INPUT goes through
        /// RenderPrintDocument, which takes the amount from the pending sub-order rather than from
        /// the whole order.
        /// </summary>
        private void HandleEventOnContiSeparatiGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["ContiSeparati"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "WAITING_ACTION_ON_CONTI_SEPARATI_GUI":
                        // Nothing to do, it is going to wait for additional input
                        break;
                    case "RENDER_STAMPA_DOCUMENTO_INPUT":
                        RenderPrintDocument(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
            else
            {
                //...handling an anormal condition...
                Due_OrderManDeviceLogUtils.Warn(_log, device, "HandleEventOnContiSeparatiGUI: Handling anormal condition...");
                // When the component reports nothing further, the event still goes to document
                // print if it carries a key code, meaning 0 or more since -1 is the fallback,
                // together with a TOUCH_NON_VALID touch type. Example: key code 17 with
                // TOUCH_NON_VALID goes to print. No key code, or any other touch type, leaves the
                // screen as it is.
                short lastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
                EldaTor.TOUCH_TYPES touchType = MelviTro.GetTouchType(parameters);
                if (lastKeyCode >= 0 && touchType == EldaTor.TOUCH_TYPES.TOUCH_NON_VALID)
                {
                    Due_OrderManDeviceLogUtils.Warn(_log, device, "HandleEventOnContiSeparatiGUI: Redirecting to document print...");
                    RenderPrintDocument(device, originalEventArgs, parameters, callingContext, isError);
                }
            }
        }

        /// <summary>
        /// Creates a new Due_OrderManContiSeparatiManager and asks it for the device's pending
        /// sub-order. When there is none, the options screen is shown and nothing is reset beyond
        /// the cleared received money. Otherwise the amount to collect becomes the sub-order's
        /// GetTotaleEuroSelezione, the currency goes back to the main one, and the print screen is
        /// drawn.
        /// </summary>
        private void RenderPrintDocument(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {

            RalvaRioStampaDocumentoUtils.ClearPendingReceivedMoney(device);
            Due_OrderManSubOrdersManager m = new Due_OrderManContiSeparatiManager();
            Due_OrderManSubOrderRows s = m.GetPendingSubOrder(device, false, false);
            if (s == null)
            {
                RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                return;
            }

            RalvaRioStampaDocumentoUtils.SetTotalMoneyToTakeFromCustomer(device, s.GetTotaleEuroSelezione());
            RalvaRioStampaDocumentoUtils.SetPendingReceivedMoneyCurrency(device, RalvaRioReceivedMoneyCurrency.MainCurrency);
            RenderStampaDocumentoGUI(device, originalEventArgs, parameters, callingContext, isError);
        }


        #endregion

        #region RenderToggleAttivazioneSottotavoliGUI
        /// <summary>
        /// Screen for switching sub-tables on or off. It blanks the display and leaves the menu
        /// card and fax as they were.
        /// </summary>
        private void RenderToggleAttivazioneSottotavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderToggleAttivazioneSottotavoliGUI", parameters);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["ToggleAttivazioneSottotavoliGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_GUI";
            device.State = "WAITING_ACTION_ON_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_GUI";
        }

        /// <summary>
        /// Mapped for ListItemSelected and TouchButtonPressed. It redraws this screen, or goes to
        /// the options or main screens, depending on the component's request.
        /// </summary>
        private void HandleEventOnToggleAttivazioneSottotavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["ToggleAttivazioneSottotavoliGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT":
                        RenderToggleAttivazioneSottotavoliGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_OPZIONI_GUI":
                        RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }
        #endregion

        #region HandleFax

        /// <summary>
        /// Registered for FAXReceived2 in any state ("*"). The FaxRiga component receives the event
        /// only when a table, an order and a dish row are selected. Main is then rendered in every
        /// case, so a fax event also leaves the current screen unless that state has its own
        /// FAXReceived2 mapping.
        /// </summary>
        private void HandleFax(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManDeviceLogUtils.Debug(_log, device, "HandleFax");
            if (device.Tavolo != null && device.Comanda != null && device.IsComandaSelectedItemPietanza)
            {
                Due_OrderManWorkFlowComponent cmp = Components["FaxRiga"];
                cmp.HandleFeedback(device, string.Empty, parameters);
            }
            RenderMain(device, originalEventArgs, parameters, callingContext, isError);
        }

        #endregion

        #region RenderRicercaClienteInput

        /// <summary>
        /// Customer search starts from a keyboard component. The menu card and fax are switched
        /// off, and the state is written before Render, as for the other keyboard inputs.
        /// </summary>
        private void RenderRicercaClienteInput(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            device.LastResumableState = "WAITING_RICERCA_CLIENTE_INPUT";
            device.State = "WAITING_RICERCA_CLIENTE_INPUT";
            Due_OrderManWorkFlowComponent cmp = Components["RicercaClientiKeyboard"];
            cmp.Render(device, null, parameters);
        }

        /// <summary>
        /// When the search keyboard accepts the filter, the same event goes to the key-17 gate,
        /// which shows the results.
        /// </summary>
        private void ProcessInputRicercaClienteInput(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputRicercaClienteInput", parameters);
            Due_OrderManWorkFlowComponent cmp = Components["RicercaClientiKeyboard"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {
                Waiting17ForRenderRicercaClienteInput(device, originalEventArgs, parameters, callingContext, isError);
            }
        }


        /// <summary>
        /// Handles both a pick from the customer list (ListItemSelected in
        /// WAITING_CLIENTE_SELECTION_FROM_LIST) and the closing of the error box (KeybStringInstr
        /// in WAITING_CLIENTE_SELECTION_ERROR_CLOSE). A close through the X button leaves the order
        /// unchanged and forces the main screen.
        /// </summary>
        private void HandleClienteSelectionFromList(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            EldaTor.LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters);
            if (closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CLOSING_REASON_BUTTON_X) {
                
                ForceRenderMain(device, null, null, callingContext, isError);
                return;
            }

            Due_OrderManCliente[] clienti = Due_OrderManClientiUtils.GetCurrentClientiSelectionList(device);
            if (clienti != null && clienti.Length > 0)
            {
                // The list index is 1-based. Index 3 with five customers picks clienti[2]. A
                // missing index (fallback -1), 0 or anything above the count sets no customer, and
                // the locked main screen is shown either way.
                int selectedIndex = parameters.SafeGet("index", -1);
                if (selectedIndex >= 1 && selectedIndex <= clienti.Length)
                {
                    Due_OrderManCliente cliente = clienti[selectedIndex - 1];
                    SetClienteComanda(device, cliente);
                }
            }
            Display.Blank(device);
            RenderLockedMain(device, null, null, callingContext, isError);
        }

        /// <summary>
        /// The chosen customer is stored on the device's order through the DAL.
        /// </summary>
        private void SetClienteComanda(Due_OrderManDevice device, Due_OrderManCliente cliente)
        {
            DAL.SetClienteComanda(device, cliente);
        }

        /// <summary>
        /// After a search, key code 17 shows either the matching customers as a list or an error
        /// box. Other keys leave the device waiting here.
        /// </summary>
        private void Waiting17ForRenderRicercaClienteInput(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            device.LastResumableState = "WAITING_17_FOR_RENDER_RICERCA_CLIENTE_SELECTION_LIST";
            device.State = "WAITING_17_FOR_RENDER_RICERCA_CLIENTE_SELECTION_LIST";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                Due_OrderManCliente[] clienti = Due_OrderManClientiUtils.GetCurrentClientiSelectionList(device);
                if (clienti != null && clienti.Length > 0) {

                    Display.Blank(device);

                    // The list file is filled between ListfileOpen and ListfileClose. It gets a
                    // localized title line, then one line per customer ending in a carriage
                    // return, in the order GetCurrentClientiSelectionList returns them.
                    // ListfileShow then displays it under the same name.
                    string clientiListName = "clie";
                    Display.ListfileOpen(clientiListName);
                    Display.SetListType(0, 0, 0, 0);
                    Display.PrintOEM(GetLocalizedString("SelectCustomerTitle") + '\r');
                    
                    foreach(Due_OrderManCliente cliente in clienti)
                    {
                        Display.PrintOEM(cliente.Description + '\r');
                    } 

                    Display.ListfileClose();
                    device.IsListOpenedOnDisplay = true;
                    Display.ListfileShow(clientiListName, 1, 0, string.Empty);
                    Display.DeviceWaitsForInput(device, true);
                    device.SkipNextDeviceWaitsForInputAfterButtonX = true;
                    device.LastResumableState = "WAITING_CLIENTE_SELECTION_FROM_LIST";
                    device.State = "WAITING_CLIENTE_SELECTION_FROM_LIST";
                    return;

                }

                Display.Blank(device);
                string clientSearchKeyword = Due_OrderManClientiUtils.GetCurrentClientiSearchFilter(device);
                // With no order, or an order with no rows, the search is refused with an
                // invalid-state message. Otherwise the message reports that no customer matched,
                // with the search filter formatted into the localized text.
                if (device.Comanda == null || device.Comanda.GetRighe() == null || device.Comanda.GetRighe().Count() == 0) {
                    Display.MessageBox(GetLocalizedString("CustomersSearchTitle"), GetLocalizedString("CustomersSearchInvalidOrderState"));
                } else {
                    Display.MessageBox(GetLocalizedString("CustomersSearchTitle"), string.Format(GetLocalizedString("CustomersSearchNoCustomersFound"), clientSearchKeyword));
                }
                // A key event in this state goes to HandleClienteSelectionFromList. Unless that
                // event carries a valid index, no customer is set and the locked main screen is
                // shown.
                device.LastResumableState = "WAITING_CLIENTE_SELECTION_ERROR_CLOSE";
                device.State = "WAITING_CLIENTE_SELECTION_ERROR_CLOSE";
            }
        }


        #endregion

        #region RenderBloccoTavoloGUI
        /// <summary>
        /// Screen for locking a table. It is reached from the table map and from main through
        /// RENDER_BLOCCO_TAVOLO_INPUT, and follows the usual render cycle with the menu card and
        /// fax off.
        /// </summary>
        private void RenderBloccoTavoloGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderBloccoTavoloGUI", parameters);

            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["BloccoTavoloGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_BLOCCO_TAVOLO_GUI";
            device.State = "WAITING_ACTION_ON_BLOCCO_TAVOLO_GUI";
        }

        /// <summary>
        /// Only touch events are mapped. As on the delete-order screen, the locked main screen is
        /// preceded by a blank.
        /// </summary>
        private void HandleEventOnBloccoTavoloGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["BloccoTavoloGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {                  
                    case "RENDER_LOCKED_MAIN":
                        Display.Blank(device);
                        RenderLockedMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }
        #endregion


        #region InitFunctions

        /// <summary>
        /// Fills the two-level map that InternalExecuteEventFunction reads: first by event key,
        /// then by device state, with "*" as a state that matches when no exact entry exists. Most
        /// screens register their Render method under a RENDER_ or FORCE_ state for
        /// KeybStringInstr, and their handlers under the WAITING_ state the Render method leaves
        /// behind. Adding a screen means registering both sides here.
        /// </summary>
        private void InitFunctions()
        {
            // Login chain: picking a username, typing the password, and closing the password error
            // box back into password entry.
            AddFunction("KeybStringInstr", "WAITING_USERNAME_SELECTION", ProcessUsernameSelection);
            AddFunction("KeybStringInstr", "WAITING_PASSWORD_INPUT", ProcessInputPassword);
            AddFunction("KeybStringInstr", "WAITING_PASSWORD_ERROR_MESSAGE_CLOSE", RenderPasswordInput);

            // Power-on arrives as KeybStringInstr in POWER_ON, or as MAXPowerOn and DONPowerOn in
            // any state. LEO and LEO2 power-on events can create devices in ExecuteEventFunction
            // but have no function entry here.
            AddFunction("KeybStringInstr", "POWER_ON", PowerOn);
            AddFunction("MAXPowerOn", "*", PowerOn);
            AddFunction("DONPowerOn", "*", PowerOn);

            AddFunction("OrdermanPowerOffInstr", "*", PowerOff);

            AddFunction("KeybStringInstr", "RENDER_MAIN", RenderMain);
            // After login, touches wait for key code 17. Touches and list picks on the main screen
            // go to HandleEventOnMain.
            AddFunction("TouchButtonPressed", "WAITING_17_FOR_RENDER_MAIN", Waiting17ForRenderMain);
            AddFunction("TouchButtonPressed", "WAITING_ACTION_ON_MAIN", HandleEventOnMain);
            AddFunction("ListItemSelected", "WAITING_ACTION_ON_MAIN", HandleEventOnMain);
            // WAITING_ACTION_ON_LIST is the state set while a list opened from main is on screen:
            // turns, variations or row actions.
            AddFunction("ListItemSelected", "WAITING_ACTION_ON_LIST", HandleListItemSelectedOnMain);
            AddFunction("MsgBoxClosed", "WAITING_ACTION_ON_MAIN", HandleMsgBoxOnMain);

            // Row editing, with its description and amount keyboards and their key-17 gates.
            AddFunction("TouchButtonPressed", "WAITING_ACTION_ON_MODIFICA_RIGA_GUI", HandleEventOnModificaRigaGUI);
            AddFunction("KeybStringInstr", "WAITING_DESCRIZIONE_RIGA_PIETANZA_INPUT", ProcessInputDescrizioneRigaPietanzaInput);
            AddFunction("TouchButtonPressed", "WAITING_17_FOR_RENDER_MODIFICA_DESCRIZIONE_RIGA_GUI", Waiting17ForRenderModificaDescrizioneRigaGUI);
            AddFunction("KeybStringInstr", "WAITING_IMPORTO_RIGA_PIETANZA_INPUT", ProcessInputImportoRigaPietanzaInput);
            AddFunction("TouchButtonPressed", "WAITING_17_FOR_RENDER_MODIFICA_IMPORTO_RIGA_GUI", Waiting17ForRenderModificaImportoRigaGUI);

            // Catch-all for typed input. Any KeybStringInstr whose state has no entry of its own
            // lands here, including WAITING_ACTION_ON_MAIN, where it drives the menu card.
            AddFunction("KeybStringInstr", "*", GlobalHookKeybStringInstr);

            AddFunction("KeybStringInstr", "FORCE_RENDER_MAIN", ForceRenderMain);
            AddFunction("KeybStringInstr", "FORCE_RENDER_STORAGE_PROBLEMS", ForceRenderStorageProblems);
            AddFunction("TouchButtonPressed", "WAITING_ACTION_ON_STORAGE_PROBLEMS_GUI", HandleEventOnStorageProblemsGUI);

            AddFunction(
                "KeybStringInstr",
                "FORCE_RENDER_DELETE_ORDER", ForceRenderDeleteOrder);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_DELETE_ORDER_GUI", HandleEventOnDeleteOrderGUI);
            // KeybStringInstr in a GUI waiting state goes to an Unlock method. Those methods at
            // most re-arm the input wait or forward a menu card key.
            AddFunction("KeybStringInstr",
                "WAITING_ACTION_ON_DELETE_ORDER_GUI", UnlockOnDeleteOrderGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI", RenderSelezionaTavoloByGraphicGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI",
                HandleEventOnSelezionaTavoloByGraphicGUI);
            AddFunction("KeybStringInstr",
                "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI",
                UnlockSelezionaTavoloByGraphicGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI",
                HandleEventOnSelezionaTavoloByGraphicGUI);
            AddFunction(
                "MsgBoxClosed",
                "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI",
                HandleEventOnSelezionaTavoloByGraphicGUI);
            AddFunction(
                "ListClosed",
                "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI",
                HandleEventOnSelezionaTavoloByGraphicGUI);

            // The room-selection state inside the table map shares the table-map handler.
            AddFunction(
                "ListItemSelected",
                "WAITING_SELEZIONA_SALA_BY_GRAPHIC_GUI",
                HandleEventOnSelezionaTavoloByGraphicGUI);
            AddFunction(
                "ListClosed",
                "WAITING_SELEZIONA_SALA_BY_GRAPHIC_GUI",
                HandleEventOnSelezionaTavoloByGraphicGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_OPZIONI_GUI", RenderOpzioniGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_OPZIONI_GUI", HandleEventOnOpzioniGUI);
            AddFunction("KeybStringInstr",
                "WAITING_ACTION_ON_OPZIONI_GUI", UnlockOpzioniGUI);

            // Each payment keyboard has a KeybStringInstr entry for its input and a
            // TouchButtonPressed entry for its key-17 gate.
            AddFunction(
                "KeybStringInstr",
                "WAITING_ACTION_ON_RECEIVED_MONEY_CASH_GUI", ProcessInputReceivedMoneyCash);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_17_FOR_RENDER_RECEIVED_MONEY_CASH_GUI", Waiting17ForRenderReceivedMoneyCashGUI);

            AddFunction(
                "KeybStringInstr",
                "WAITING_ACTION_ON_RECEIVED_MONEY_CREDIT_CARD_GUI", ProcessInputReceivedMoneyCreditCard);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_17_FOR_RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI", Waiting17ForRenderReceivedMoneyCreditCardGUI);

            AddFunction(
                "KeybStringInstr",
                "WAITING_ACTION_ON_RECEIVED_MONEY_FIDELITY_CARD_GUI", ProcessInputReceivedMoneyFidelityCard);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_17_FOR_RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI", Waiting17ForRenderReceivedMoneyFidelityCardGUI);

            // Error boxes from the fidelity screens use their own HANDLE_ERROR_ states, so closing
            // them is routed by MsgBoxClosed.
            AddFunction(
                "MsgBoxClosed",
                "HANDLE_ERROR_ON_FIDELITY_CARD_GUI", HandleErrorOnFidelityCardGUI);

            AddFunction(
                "KeybStringInstr",
                "WAITING_ACTION_ON_FIDELITY_CARD_CREATION_GUI", ProcessInputCreazioneFidelity);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_17_ON_FIDELITY_CARD_CREATION_GUI", Waiting17ForRenderCreazioneFidelityGUI);

            AddFunction(
                "MsgBoxClosed",
                "HANDLE_ERROR_ON_FIDELITY_CARD_CREATION_GUI", HandleErrorOnFidelityCardCreationGUI);

            AddFunction(
                "KeybStringInstr",
                "WAITING_ACTION_ON_FIDELITY_VALUE_EDIT_GUI", ProcessInputEditValoreFidelity);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_17_ON_FIDELITY_VALUE_EDIT_GUI", Waiting17ForRenderEditValoreFidelityGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_FIDELITY_VALUE_EDIT", RenderEditValoreFidelityGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_UNISCI_TAVOLI_INPUT", RenderUnisciTavoliGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_ACTION_ON_UNISCI_TAVOLI_GUI", HandleEventOnUnisciTavoliGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_UNISCI_TAVOLI_GUI", HandleEventOnUnisciTavoliGUI);
            AddFunction("KeybStringInstr",
                "WAITING_ACTION_ON_UNISCI_TAVOLI_GUI", UnlockUnisciTavoliGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_DIVIDI_TAVOLI_INPUT", RenderDividiTavoliGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_ACTION_ON_DIVIDI_TAVOLI_GUI", HandleEventOnDividiTavoliGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_DIVIDI_TAVOLI_GUI", HandleEventOnDividiTavoliGUI);
            AddFunction("KeybStringInstr",
                "WAITING_ACTION_ON_DIVIDI_TAVOLI_GUI", UnlockDividiTavoliGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_SPOSTA_COMANDA_INPUT", RenderSpostaComandaGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_ACTION_ON_SPOSTA_COMANDA_GUI", HandleEventOnSpostaComandaGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_SPOSTA_COMANDA_GUI", HandleEventOnSpostaComandaGUI);
            AddFunction("KeybStringInstr",
                "WAITING_ACTION_ON_SPOSTA_COMANDA_GUI", UnlockSpostaComandaGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_SPOSTA_RIGHE_COMANDA_INPUT", RenderSpostaRigheComandaGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_ACTION_ON_SPOSTA_RIGHE_COMANDA_GUI", HandleEventOnSpostaRigheComandaGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_SPOSTA_RIGHE_COMANDA_GUI", HandleEventOnSpostaRigheComandaGUI);
            // Here KeybStringInstr goes to the event handler itself, not to an Unlock method as on
            // the similar screens.
            AddFunction("KeybStringInstr",
                "WAITING_ACTION_ON_SPOSTA_RIGHE_COMANDA_GUI", HandleEventOnSpostaRigheComandaGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_RECUPERO_PRECONTO", RenderRecuperoPrecontoGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_RECUPERO_PRECONTO_GUI", HandleEventOnRecuperoPrecontoGUI);


            AddFunction(
                "KeybStringInstr",
                "RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT", RenderToggleAttivazioneSottotavoliGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_ACTION_ON_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_GUI", HandleEventOnToggleAttivazioneSottotavoliGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_GUI", HandleEventOnToggleAttivazioneSottotavoliGUI);
            AddFunction("KeybStringInstr",
                "WAITING_ACTION_ON_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_GUI", UnlockToggleAttivazioneSottotavoliGUI);


            AddFunction(
                "KeybStringInstr",
                "RENDER_STAMPA_DOCUMENTO_INPUT", RenderStampaDocumentoGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT", RenderAndResetStampaDocumentoGUI);

            AddFunction(
                "KeybStringInstr",
                "WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI", UnlockStampaDocumentoGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI", HandleEventOnStampaDocumentoGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI", HandleEventOnStampaDocumentoGUI);
            AddFunction(
                "MsgBoxClosed",
                "WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI", HandleEventOnStampaDocumentoGUI);
            AddFunction(
                "ListClosed",
                "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI", HandleEventOnStampaDocumentoGUI);

            AddFunction(
                "KeybStringInstr",
                "RENDER_BLOCCO_TAVOLO_INPUT", RenderBloccoTavoloGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_BLOCCO_TAVOLO_GUI", HandleEventOnBloccoTavoloGUI);

            // Customer search: start, filter input, the key-17 gate, then the list or the error
            // box.
            AddFunction(
                "KeybStringInstr",
                "RENDER_RICERCA_CLIENTI", RenderRicercaClienteInput);

            AddFunction(
                "KeybStringInstr",
                "WAITING_RICERCA_CLIENTE_INPUT", ProcessInputRicercaClienteInput);

            AddFunction(
                "TouchButtonPressed",
                "WAITING_17_FOR_RENDER_RICERCA_CLIENTE_SELECTION_LIST", Waiting17ForRenderRicercaClienteInput);

            AddFunction("KeybStringInstr",
                            "WAITING_CLIENTE_SELECTION_ERROR_CLOSE", HandleClienteSelectionFromList);
            AddFunction("ListItemSelected",
                            "WAITING_CLIENTE_SELECTION_FROM_LIST", HandleClienteSelectionFromList);
            AddFunction("KeybStringInstr",
                "WAITING_CLIENTE_SELECTION_FROM_LIST", UnlockClienteSelectionListGUI);


            // Fax events in any state go to HandleFax. The production-centre fax screen below has
            // its own entry.
            AddFunction("FAXReceived2", "*", HandleFax);

            AddFunction(
                "KeybStringInstr",
                "RENDER_CONTI_SEPARATI_MAIN", RenderContiSeparatiGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_ACTION_ON_CONTI_SEPARATI_GUI", HandleEventOnContiSeparatiGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_CONTI_SEPARATI_GUI", HandleEventOnContiSeparatiGUI);


            AddFunction(
                "KeybStringInstr",
                "RENDER_FAX_CENTRO_PRODUZIONE_GUI", RenderFaxCentroProduzioneGUI);
            AddFunction(
                "ListItemSelected",
                "WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI", HandleEventOnFaxCentroProduzioneGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI", HandleEventOnFaxCentroProduzioneGUI);
            AddFunction("FAXReceived2",
               "WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI", HandleEventOnFaxCentroProduzioneGUI);

            // Keyboard table selection: input, then the key-17 gate that leads to main.
            AddFunction(
                "KeybStringInstr",
                "WAITING_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI", ProcessInputSelezionaTavoloByKeyboardGUI);
            AddFunction(
                "TouchButtonPressed",
                "WAITING_17_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI", Waiting17ForSelezionaTavoloByKeyboardGUI);
        }

        #endregion

        #region OrderMan.Manager.MAX Params

        /// <summary>
        /// Attiva/Disattiva la modalità che ordina per famiglia di stampa di appartenenza
        /// </summary>
        public bool UseFamilyGrouping
        {
            // Read from settings on every access, with false given as the default. It is not
            // cached like the lazy flags further down.
            get
            {
                return GetSimpleSetting("UseFamilyGrouping", false);
            }
        }

        /// <summary>
        /// Imposta il numero di righe per pagina da visualizzare 
        /// </summary>
        public int FamilyGroupCount
        {
            get
            {
                // Read on every access, with 1 given as the default.
                return GetSimpleSetting("FamilyGroupCount", 1);
            }
        }
        #endregion

        #region GlobalHook_KeybStringInstr

        /// <summary>
        /// On the main screen, typed input goes to the MenuCard component. The command runs only
        /// when the component asks for more and leaves EXECUTE_MENU_CARD_COMMAND in State. In other
        /// WAITING_ACTION states the event is only logged at debug level, and any remaining state,
        /// including null, gets a warning.
        /// </summary>
        private void GlobalHookKeybStringInstr(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, String callingContext, bool isError)
        {

            if (device.State == "WAITING_ACTION_ON_MAIN")
            {
                // Global hook
                Due_OrderManWorkFlowComponent menuCardCmp = Components["MenuCard"];
                bool moreEvents = menuCardCmp.HandleFeedback(device, string.Empty, parameters);
                if (moreEvents && device.State == "EXECUTE_MENU_CARD_COMMAND")
                {
                    ExecuteMenuCardCommand(device, originalEventArgs, parameters, callingContext, isError);
                }
            }
            else if (device.State != null && device.State.StartsWith("WAITING_ACTION"))
            {
                Due_OrderManDeviceLogUtils.Debug(_log, device, callingContext + " handled on state " + device.State);
            }
            else
            {
                if (_log.IsWarnEnabled)
                {
                    _log.Warn("No action associated to global hook");
                }
            }
        }

        #endregion

        #region Unlock_On_GUI

        /// <summary>
        /// Handles a single key in the table-map state. A positive scan code is a menu card key and
        /// takes the same MenuCard path as on main. With no scan code (fallback -1) or 0, the input
        /// wait is re-armed instead. Macros and devices that are already waiting are ignored.
        /// </summary>
        private void UnlockSelezionaTavoloByGraphicGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            string keyCodes = MelviTro.GetKeyCodes(parameters);
            bool isRunningMacro = keyCodes != null && keyCodes.Length > 1;

            if (device.State == "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI" && !device.IsWaitingUserInput && !isRunningMacro)
            {

                short scanCode = MelviTro.GetSingleScanCodeFromScanCodes(parameters, -1);
                if (scanCode > 0)
                {

                    Due_OrderManWorkFlowComponent menuCardCmp = Components["MenuCard"];
                    bool moreEvents = menuCardCmp.HandleFeedback(device, string.Empty, parameters);
                    if (moreEvents && device.State == "EXECUTE_MENU_CARD_COMMAND")
                    {
                        ExecuteMenuCardCommand(device, originalEventArgs, parameters, callingContext, isError);
                    }

                }
                else
                {

                    Display.DeviceWaitsForInput(device, true);
                }
            }

        }

        /// <summary>
        /// Re-arms the input wait for a single key on the options screen when the device is not
        /// already waiting. Macro input longer than one key code is ignored.
        /// </summary>
        private void UnlockOpzioniGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            string keyCodes = MelviTro.GetKeyCodes(parameters);
            bool isRunningMacro = keyCodes != null && keyCodes.Length > 1;

            if (device.State == "WAITING_ACTION_ON_OPZIONI_GUI" && !device.IsWaitingUserInput && !isRunningMacro)
            {
                Display.DeviceWaitsForInput(device, true);
            }
        }

        /// <summary>
        /// Same single-key rule for the document-print screen.
        /// </summary>
        private void UnlockStampaDocumentoGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            string keyCodes = MelviTro.GetKeyCodes(parameters);
            bool isRunningMacro = keyCodes != null && keyCodes.Length > 1;

            if (device.State == "WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI" && !device.IsWaitingUserInput && !isRunningMacro)
            {
                Display.DeviceWaitsForInput(device, true);
            }
        }

        /// <summary>
        /// This method and the next three have empty bodies, so typed input in those waiting states
        /// is consumed with no effect. Because each state has its own entry, the "*" global hook is
        /// not reached for them either.
        /// </summary>
        private void UnlockSpostaComandaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
        }

        private void UnlockToggleAttivazioneSottotavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
        }

        private void UnlockUnisciTavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
        }

        private void UnlockDividiTavoliGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
        }

        /// <summary>
        /// Same single-key rule while the customer list is open.
        /// </summary>
        private void UnlockClienteSelectionListGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            string keyCodes = MelviTro.GetKeyCodes(parameters);
            bool isRunningMacro = keyCodes != null && keyCodes.Length > 1;

            if (device.State == "WAITING_CLIENTE_SELECTION_FROM_LIST" && !device.IsWaitingUserInput && !isRunningMacro)
            {
                Display.DeviceWaitsForInput(device, true);
            }
        }
        #endregion

        #region Main

        /// <summary>
        /// Entered right after a successful login. LastResumableState is set to
        /// WAITING_USERNAME_SELECTION while State is the key-17 wait, so a device resumed by
        /// PowerOnDontLoadData before key 17 arrives goes back to user selection. With 17, keyboard
        /// table selection wins if it is configured. Otherwise a single room is selected
        /// automatically, its table and order are cleared and its table map is opened. With zero or
        /// several rooms, the main screen is shown.
        /// </summary>
        private void Waiting17ForRenderMain(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            device.LastResumableState = "WAITING_USERNAME_SELECTION";
            device.State = "WAITING_17_FOR_RENDER_MAIN";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                Display.Blank(device);
                if (PrioritizeTableSelectionUsingKeyboard) {
                    RenderSelezionaTavoloByKeyboardGUI(device, originalEventArgs, parameters, callingContext, isError);
                } else {

                    Sala[] sale = DAL.GetSale(false);
                    // A null result or any count other than one goes to RenderMain. Example: one
                    // room means sale[0] is selected and the map is shown. Three rooms lead to
                    // RenderMain, which may still redirect to table selection if a room is already
                    // set and TableSelectionIsMainScreen is on.
                    if (sale != null && sale.Length == 1)
                    {
                        device.Sala = sale[0];
                        device.Tavolo = null;
                        device.Comanda = null;
                        RenderSelezionaTavoloByGraphicGUI(device, null, null, callingContext, isError);
                        
                    }
                    else
                    {
                        RenderMain(device, null, null, callingContext, isError);
                    }


                }
            }
        }

        /// <summary>
        /// Full redraw of the main screen, requested as RENDER_LOCKED_MAIN by several screens and
        /// used after customer selection. Besides the menu card and fax setup, it resets touch
        /// areas and the GUI refresh mode and recreates the order rendering driver. It also runs
        /// the active-room component's rendering engine and registers that engine as DontRender
        /// before Main draws. It skips the table-selection check done by RenderMain.
        /// </summary>
        private void RenderLockedMain(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (device.Tavolo != null && device.Comanda != null)
            {
                SetMenuCard(device, "FullActive");
                SetFaxEnabled(device, device.IsComandaSelectedItemPietanza);
            }
            else
            {
                SetMenuCard(device, "OnlyOptions");
                SetFaxEnabled(device, false);
            }

            Display.TouchReset();
            device.ResetGuiRefreshPendingMode();
            RalvaRioComandaRenderingEngineDriver.ResetOrCreate(device);
            Due_OrderManWorkFlowComponent sala = Components["SalaAttiva"];
            sala.RenderingEngine.Execute(device, string.Empty, parameters);
            device.SetGuiRefreshPendingMode(sala.RenderingEngine, Due_RefreshPendingMode.DontRender);
            Due_OrderManWorkFlowComponent mainCmp = Components["Main"];
            bool waitingForInput = mainCmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                // The cover check runs only when Main expects input, and before the wait is armed.
                HandleCoperti(device);
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_MAIN";
            device.State = "WAITING_ACTION_ON_MAIN";
        }

        /// <summary>
        /// With ForceCopertiInsert on and an order present, this opens menu card category "1" when
        /// EsisteCopertoFor is false for the active family and nobody has been asked yet for that
        /// family. The already-asked flag is set before the category opens, so later redraws of
        /// main don't open it again for the same family. The family is narrowed to short because
        /// EsisteCopertoFor takes a short by ref; values outside −32768..32767 wrap around.
        /// </summary>
        private void HandleCoperti(Due_OrderManDevice device)
        {
            if (GetSimpleSetting("ForceCopertiInsert", false) && device.Comanda != null)
            {
                int famiglia = device.FamigliaComandaAttiva;
                short famigliaShort = (short)famiglia;
                if (!device.Comanda.EsisteCopertoFor(ref famigliaShort) && !RalvaRioTavoloUtils.GetAlreadyAskedCoperti(device, famiglia))
                {
                    RalvaRioTavoloUtils.SetAlreadyAskedCoperti(device, true, famiglia);
                    RalvaRioMenuCardCommandsProvider.OpenCategoria(device, Components["Main"].RenderingEngine as RalvaRioCommandBase, "1");
                }
            }
        }

        /// <summary>
        /// Resets the GUI refresh mode and the order rendering driver and blanks the display, then
        /// goes through RenderMain. ExecuteRenderMain sets the menu card and fax again there. A
        /// caller that wants main even when a room but no table is selected must put forceMain in
        /// the parameters, because RenderMain's table-selection redirect still applies.
        /// </summary>
        private void ForceRenderMain(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (device.Tavolo != null && device.Comanda != null)
            {
                SetMenuCard(device, "FullActive");
                SetFaxEnabled(device, device.IsComandaSelectedItemPietanza);
            }
            else
            {
                SetMenuCard(device, "OnlyOptions");
                SetFaxEnabled(device, false);
            }

            device.ResetGuiRefreshPendingMode();
            RalvaRioComandaRenderingEngineDriver.ResetOrCreate(device);
            Display.Blank(device);
            RenderMain(device, originalEventArgs, parameters, callingContext, isError);
        }


        /// <summary>
        /// With TableSelectionIsMainScreen on, a device with a room but no table goes to table
        /// selection, by keyboard or by map according to PrioritizeTableSelectionUsingKeyboard.
        /// This redirect is skipped when forceMain is true or when closeReason is the X button.
        /// Example: Sala set, Tavolo null and no forceMain gives the table map. The same device
        /// with closeReason LIST_CLOSING_REASON_BUTTON_X gets main.
        /// </summary>
        private void RenderMain(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (TableSelectionIsMainScreen) 
            { 
                if (device.Sala != null && device.Tavolo == null
                    && !parameters.SafeGet("forceMain", false) 
                    && parameters.SafeGet("closeReason", string.Empty) != "LIST_CLOSING_REASON_BUTTON_X") 
                { 
                    if (PrioritizeTableSelectionUsingKeyboard) { 
                        RenderSelezionaTavoloByKeyboardGUI(device, originalEventArgs, parameters, callingContext, isError); 
                    } else { 
                        RenderSelezionaTavoloByGraphicGUI(device, originalEventArgs, parameters, callingContext, isError); 
                    } 
                    return; 
                } 
            } 
            ExecuteRenderMain(device, originalEventArgs, parameters, callingContext, isError);
        }


        /// <summary>
        /// Draws main without resetting rendering state. The menu card is FullActive, and the fax
        /// follows whether the selected row is a dish, only while both a table and an order are
        /// set.
        /// </summary>
        private void ExecuteRenderMain(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (device.Tavolo != null && device.Comanda != null)
            {
                SetMenuCard(device, "FullActive");
                SetFaxEnabled(device, device.IsComandaSelectedItemPietanza);
            }
            else
            {
                SetMenuCard(device, "OnlyOptions");
                SetFaxEnabled(device, false);
            }

            Due_OrderManWorkFlowComponent mainCmp = Components["Main"];
            bool waitingForInput = mainCmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                HandleCoperti(device);
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_MAIN";
            device.State = "WAITING_ACTION_ON_MAIN";
        }

        /// <summary>
        /// State is set to WAITING_ACTION_ON_MAIN before the command runs, so oldState compares
        /// against a known value. When the command is handled and changes State, the same event key
        /// (callingContext) is dispatched again through InternalExecuteEventFunction, and the
        /// function mapped for the new state runs on the same event. An unhandled scan code shows a
        /// warning box with the code and re-arms the input wait.
        /// </summary>
        private void ExecuteMenuCardCommand(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, String callingContext,
            bool isError)
        {
            device.State = "WAITING_ACTION_ON_MAIN";
            device.LastResumableState = "WAITING_ACTION_ON_MAIN";

            RalvaRioMenuCardLoad cmd = (RalvaRioMenuCardLoad)Components["MenuCard"].Loader;
            device.LastScanCode = MelviTro.GetSingleScanCodeFromScanCodes(parameters, -1);
            string oldState = device.State;
            bool handled = cmd.ExecuteCommand(device, device.LastScanCode);
            if (handled)
            {
                if (oldState != device.State)
                {
                    InternalExecuteEventFunction(device, originalEventArgs, callingContext, isError);
                }
            }
            else
            {
                if (_log.IsErrorEnabled)
                {
                    Due_OrderManDeviceLogUtils.Error(_log, device, "Nothing to do with scan code " + device.LastScanCode);
                }
                Display.MessageBox(GetLocalizedString("WarningTitle"),
                    string.Format(GetLocalizedString("NoActionsForScanCode"), device.LastScanCode));
                Display.DeviceWaitsForInput(device, true);
            }
        }

        /// <summary>
        /// List events while a pop-up list from main is open. LIST_CLOSING_REASON_OK is the
        /// fallback close reason. The X button discards pending buffers and forces main; any other
        /// close is treated as a normal main event.
        /// </summary>
        private void HandleListItemSelectedOnMain(
            Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            EldaTor.LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters, EldaTor.LIST_CLOSING_REASONS.LIST_CLOSING_REASON_OK);
            if (closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CLOSING_REASON_BUTTON_X)
            {
                device.ClearPendingBuffers();
                ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
            }
            else
            {
                HandleEventOnMain(device, originalEventArgs, parameters, callingContext, isError);
            }
        }


        private void HandleMsgBoxOnMain(
            Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
        }


        /// <summary>
        /// The component always sees the event, but nothing is drawn while device.RenderingEnabled
        /// is false, whatever it requested. Requests that are not listed fall to the default branch
        /// and redraw main through RenderMain, with its table-selection check.
        /// </summary>
        private void HandleEventOnMain(
            Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["Main"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (device.RenderingEnabled)
            {
                if (moreEvents)
                {
                    switch (device.State)
                    {
                        case "RENDER_OPZIONI_GUI":
                            RenderOpzioniGUI(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "RENDER_MODIFICA_RIGA_GUI":
                            RenderModificaRigaGUI(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "RENDER_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI":
                            RenderSelezionaTavoloByKeyboardGUI(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI":
                            RenderSelezionaTavoloByGraphicGUI(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        // The three list pop-ups below open lists over main and set
                        // WAITING_ACTION_ON_LIST.
                        case "OPEN_TURNO_COMANDA_ITEM":
                            RenderOpenTurnoComandaItem(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "OPEN_CONFIRM_REMOVE_COMANDA_ITEM":
                            RenderConfirmRemoveComandaItem(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "OPEN_VARIAZIONI_COMANDA_ITEM":
                            RenderOpenVariazioniComandaItem(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "RENDER_LOCKED_MAIN":
                            RenderLockedMain(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "RENDER_BLOCCO_TAVOLO_INPUT":
                            RenderBloccoTavoloGUI(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        // The component can request these two screens by their waiting-state names
                        // as well as by the FORCE_ name.
                        case "WAITING_ACTION_ON_STORAGE_PROBLEMS_GUI":
                            ForceRenderStorageProblems(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "WAITING_ACTION_ON_DELETE_ORDER_GUI":
                            ForceRenderDeleteOrder(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "FORCE_RENDER_DELETE_ORDER":
                            ForceRenderDeleteOrder(device, originalEventArgs, parameters, callingContext, isError);
                            break;
    
                        case "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT":
                            RenderAndResetStampaDocumentoGUI(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "FORCE_RENDER_MAIN":
                            ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "RENDER_IMPORTO_RIGA_PIETANZA_INPUT":
                            RenderImportoRigaInput(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        case "RENDER_SPOSTA_RIGHE_COMANDA_INPUT":
                            RenderSpostaRigheComandaGUI(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                        default:
                            RenderMain(device, originalEventArgs, parameters, callingContext, isError);
                            break;
                    }
                }
            }
        }


        /// <summary>
        /// Opens the variations list for the selected row. State becomes WAITING_ACTION_ON_LIST, so
        /// list events go to HandleListItemSelectedOnMain, while LastResumableState stays on main
        /// for a power cycle. With exactly one child variation category, that category is stored on
        /// the device and its variations list opens directly, using index 0 for the child. With any
        /// other count, the list of child categories is shown instead.
        /// </summary>
        private void RenderOpenVariazioniComandaItem(
            Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            //setta i tasti visualizzati che non hanno a che vedere con la comanda a deactive
            SetMenuCard(device, "FullDeactive");
            //disabilita il fax
            SetFaxEnabled(device, false);
            device.State = "WAITING_ACTION_ON_LIST";
            device.LastResumableState = "WAITING_ACTION_ON_MAIN";
            RalvaRioVariazioniGestureComponent gestureComponent = (RalvaRioVariazioniGestureComponent)Components["VariazioniGesture"];
            RalvaRioVariazioniBase cmd = (RalvaRioVariazioniBase)gestureComponent.Loader;
            RigaComanda selectedRiga = device.ComandaSelectedItem as RigaComanda;
            Categoria categoriaPadre = DAL.GetCategoriaPietanza(selectedRiga);
            categoriaVariazioni[] categorieFiglie = DAL.GetCategorieVariazioni(categoriaPadre);
            if (categorieFiglie.Length == 1)
            {
                device.CategoriaVariazioniSelectedItem = categorieFiglie[0];
                byte indexCategoriaPietanze = cmd.GetIndexCategoriaPietanze(categoriaPadre);
                byte indexCategoriaVariazioni = 0;//per il momento le variazioni vengono individuate prima per categoria padre (piatti) e poi 
                                                    //per le categorie figlie che per il momento non ci sono
                string nomeListaVariazioni = cmd.GetCodeListaVariazioniPerCategoriaVariazioniPerCategoriaPietanze(indexCategoriaPietanze, indexCategoriaVariazioni);
                device.IsListOpenedOnDisplay = true;
                Display.ListfileShow(nomeListaVariazioni, 1, 0, string.Empty);
                Display.DeviceWaitsForInput(device, true);
                return;
            }
            string nomeListaFiglie = cmd.GetCodeListaCategorieVariazioniPerCategoriaPietanze(categoriaPadre);
            device.IsListOpenedOnDisplay = true;
            Display.ListfileShow(nomeListaFiglie, 1, 0, string.Empty);
            Display.DeviceWaitsForInput(device, true);

        }

        /// <summary>
        /// Shows the fixed list file "trnp" with the same state pair as the other pop-up lists over
        /// main. The menu card and fax are switched off while it is open.
        /// </summary>
        private void RenderOpenTurnoComandaItem(
            Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            //setta i tasti visualizzati che non hanno a che vedere con la comanda a deactive

            SetMenuCard(device, "FullDeactive");
            //disabilita il fax
            SetFaxEnabled(device, false);
            device.State = "WAITING_ACTION_ON_LIST";
            device.LastResumableState = "WAITING_ACTION_ON_MAIN";
            device.IsListOpenedOnDisplay = true;
            Display.ListfileShow("trnp", 1, 0, string.Empty);
            Display.DeviceWaitsForInput(device, true);


        }

        /// <summary>
        /// Fetched from the managers pool on first access and kept in the instance field.
        /// </summary>
        protected Due_OrderManComandaManager ComandaManager
        {
            get
            {
                if (_lazyComandaManager == null)
                {
                    _lazyComandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
                }
                return _lazyComandaManager;
            }
        }

        /// <summary>
        /// Builds the row-action list "lnra" on the fly: a title, then one line for each action the
        /// current user may apply to the selected row. Each allowed action prints its localized
        /// label and appends a Due_Action with the same label to device.RowContextualActions. The
        /// printed lines below the title and the action list therefore keep the same order.
        /// Example: if only delete and +2 are allowed, the lines are Title, DeleteRow and
        /// Increase2, and there are two actions.
        /// </summary>
        private void RenderConfirmRemoveComandaItem(
            Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            device.State = "WAITING_ACTION_ON_LIST";
            device.LastResumableState = "WAITING_ACTION_ON_MAIN";
            device.IsListOpenedOnDisplay = true;
            Display.ListfileOpen("lnra");
            Display.SetListType(0, 0, 0, 0);
            Due_ILocalizedStringProvider manager = (Due_ILocalizedStringProvider)Components["Comanda"].Loader;
            Display.PrintOEM(manager.GetLocalizedString("Title") + '\r');
            RigaComanda rc = device.ComandaSelectedItem as RigaComanda;
            var actions = new List<Due_Action>();
            // The list is attached to the device before it is filled. The actions are added
            // afterwards into the same List instance.
            device.RowContextualActions = actions;
            if (ComandaManager.CanDeleteRow(device.User, device.ComandaSelectedItem as RigaComanda))
            {
                Display.PrintOEM(manager.GetLocalizedString("DeleteRow") + '\r');
                actions.Add(new Due_Action(manager.GetLocalizedString("DeleteRow"), null, info =>
                {
                    // Runs only when the action is picked later. device.Comanda is read at that
                    // moment, while rc was fixed when the list was built.
                    ComandaManager.RemovePietanza(device.Comanda, rc, device.User, device);
                }));
            }


            // Increases are offered for 2, 3 and 4, each with its own permission check, so any
            // subset may appear.
            if (ComandaManager.CanIncreaseRow(device.User, rc, 2))
            {
                Display.PrintOEM(manager.GetLocalizedString("Increase2") + '\r');
                actions.Add(new Due_Action(manager.GetLocalizedString("Increase2"), null, info =>
                {
                    ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, rc, 2, device.User);
                }));
            }

            if (ComandaManager.CanIncreaseRow(device.User, rc, 3))
            {
                Display.PrintOEM(manager.GetLocalizedString("Increase3") + '\r');
                actions.Add(new Due_Action(manager.GetLocalizedString("Increase3"), null, info =>
                {
                    ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, rc, 3, device.User);
                }));
            }

            if (ComandaManager.CanIncreaseRow(device.User, rc, 4))
            {
                Display.PrintOEM(manager.GetLocalizedString("Increase4") + '\r');
                actions.Add(new Due_Action(manager.GetLocalizedString("Increase4"), null, info =>
                {
                    ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, rc, 4, device.User);
                }));
            }

            // Decrease checks and actions use negative counts, and the same signed value goes to
            // IncreaseOrDecreasePietanza.
            if (ComandaManager.CanDecreaseRow(device.User, rc, -2))
            {
                Display.PrintOEM(manager.GetLocalizedString("Decrease2") + '\r');
                actions.Add(new Due_Action(manager.GetLocalizedString("Decrease2"), null, info =>
                {
                    ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, rc, -2, device.User);
                }));
            }

            if (ComandaManager.CanDecreaseRow(device.User, rc, -3))
            {
                Display.PrintOEM(manager.GetLocalizedString("Decrease3") + '\r');
                actions.Add(new Due_Action(manager.GetLocalizedString("Decrease3"), null, info =>
                {
                    ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, rc, -3, device.User);
                }));
            }

            if (ComandaManager.CanDecreaseRow(device.User, rc, -4))
            {
                Display.PrintOEM(manager.GetLocalizedString("Decrease4") + '\r');
                actions.Add(new Due_Action(manager.GetLocalizedString("Decrease4"), null, info =>
                {
                    ComandaManager.IncreaseOrDecreasePietanza(device, device.Comanda, rc, -4, device.User);
                }));
            }

            // The list file is closed before it is shown under the same name.
            Display.ListfileClose();
            Display.ListfileShow("lnra", 1, 0, string.Empty);
            Display.DeviceWaitsForInput(device, true);
        }
        #endregion


        #region	Usernames/Passwords Selection
        /// <summary>
        /// Clears the screen and has the Usernames component draw with a localized title. The input
        /// wait is always armed. Only State is written here; the callers that log out also set
        /// LastResumableState themselves.
        /// </summary>
        private void RenderUsernameSelection(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);

            Due_OrderManWorkFlowComponent cmp = Components["Usernames"];
            Display.ClearScreen();
            cmp.Render(device, GetLocalizedString("SelectUser"), null);
            Display.DeviceWaitsForInput(device, true);
            device.ResetGuiRefreshPendingMode();
            RalvaRioComandaRenderingEngineDriver.ResetOrCreate(device);
            device.State = "WAITING_USERNAME_SELECTION";
        }

        private void ProcessInputPassword(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputPassword", parameters, device.SerialNumber);

            Due_OrderManWorkFlowComponent cmp = Components["Usernames"];
            if (MelviTro.GetKeyCodes(parameters).EndsWith('\u001F'.ToString()))
            {
                device.IsLoggedIn = false;
                device.User = null;
                device.State = "WAITING_USERNAME_SELECTION";
                device.LastResumableState = "WAITING_USERNAME_SELECTION";
                Display.Blank(device);
                RenderUsernameSelection(device, originalEventArgs, parameters, callingContext, isError);
            }
            else
            {
                bool handled = cmp.HandleFeedback(device, null, parameters);
                if (handled)
                {
                    if (device.IsLoggedIn)
                    {
                        Waiting17ForRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                    }
                    else
                    {
                        RenderPasswordError(device, GetLocalizedString("LoginFailedTitle"), GetLocalizedString("LoginFailedMessage"));
                    }
                }
                else
                {
                    RenderPasswordError(device, GetLocalizedString("LoginFailedTitle"), GetLocalizedString("LoginFailedNoPassword"));
                }
            }
        }

        /// <summary>
        /// Closing this box arrives as KeybStringInstr in WAITING_PASSWORD_ERROR_MESSAGE_CLOSE,
        /// which InitFunctions maps back to RenderPasswordInput.
        /// </summary>
        private void RenderPasswordError(Due_OrderManDevice device, string title, string body)
        {
            device.LastResumableState = "WAITING_PASSWORD_ERROR_MESSAGE_CLOSE";
            device.State = "WAITING_PASSWORD_ERROR_MESSAGE_CLOSE";
            Display.MessageBox(title, body);
        }

        /// <summary>
        /// Key codes that start with "usns" carry the chosen user in the next character. That
        /// character's numeric value minus 1 is the index into GetUsers. Example: "usns" followed
        /// by the character with value 2 picks users[1]. An index at or past the array length is
        /// ignored, and the device stays in its state. Input without the prefix redraws the
        /// selection.
        /// </summary>
        private void ProcessUsernameSelection(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessUsernameSelection", parameters);

            string keyCodes = MelviTro.GetKeyCodes(parameters);
            if (keyCodes != null && keyCodes.StartsWith("usns"))
            {
                // Reading the character after the prefix requires the key codes to be at least
                // five characters long.
                int selectionIndex = keyCodes["usns".Length] - 1;
                Due_OrderManUser[] users = UsersManager.GetUsers();
                if (users.Length > selectionIndex)
                {
                    device.User = users[selectionIndex];
                    RenderPasswordInput(device, originalEventArgs, parameters, callingContext, isError);
                }
            }
            else
            {
                device.State = "WAITING_USERNAME_SELECTION";
                device.LastResumableState = "WAITING_USERNAME_SELECTION";
                RenderUsernameSelection(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// Both state fields point at password entry before the keyboard draws, so a power cycle
        /// resumes here.
        /// </summary>
        private void RenderPasswordInput(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            device.LastResumableState = "WAITING_PASSWORD_INPUT";
            device.State = "WAITING_PASSWORD_INPUT";
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["PasswordKeyboard"];
            cmp.Render(device, null, parameters);
        }
        #endregion

        #region RenderModificaRigaGUI

        /// <summary>
        /// Row editing screen for the selected dish row. It is reached from main and from the
        /// key-17 gates of the description and amount inputs.
        /// </summary>
        private void RenderModificaRigaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, String callingContext,
            bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderModificaRigaGUI", parameters);

            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["ModificaRigaPietanzaGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_MODIFICA_RIGA_GUI";
            device.State = "WAITING_ACTION_ON_MODIFICA_RIGA_GUI";
        }

        /// <summary>
        /// Touch events only. The component can ask for the description keyboard, the amount
        /// keyboard, or the main screen.
        /// </summary>
        private void HandleEventOnModificaRigaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["ModificaRigaPietanzaGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {
                    case "RENDER_DESCRIZIONE_RIGA_PIETANZA_INPUT":
                        RenderDescrizioneRigaInput(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_IMPORTO_RIGA_PIETANZA_INPUT":
                        RenderImportoRigaInput(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }
        #endregion

        #region	RenderDescrizioneRigaInput

        /// <summary>
        /// Description keyboard. State is written before Render, and the result of Render is not
        /// used.
        /// </summary>
        private void RenderDescrizioneRigaInput(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, String callingContext,
            bool isError)
        {
            device.LastResumableState = "WAITING_DESCRIZIONE_RIGA_PIETANZA_INPUT";
            device.State = "WAITING_DESCRIZIONE_RIGA_PIETANZA_INPUT";
            Due_OrderManWorkFlowComponent cmp = Components["ModificaDescrizioneRigaPietanza"];
            cmp.Render(device, null, parameters);
        }

        /// <summary>
        /// When the keyboard accepts the new description, the same event goes to the key-17 gate.
        /// </summary>
        private void ProcessInputDescrizioneRigaPietanzaInput(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputDescrizioneRigaPietanzaInput", parameters);

            Due_OrderManWorkFlowComponent cmp = Components["ModificaDescrizioneRigaPietanza"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {
                Waiting17ForRenderModificaDescrizioneRigaGUI(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// Key code 17 goes back to the row editing screen with null parameters.
        /// </summary>
        private void Waiting17ForRenderModificaDescrizioneRigaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            device.LastResumableState = "WAITING_17_FOR_RENDER_MODIFICA_DESCRIZIONE_RIGA_GUI";
            device.State = "WAITING_17_FOR_RENDER_MODIFICA_DESCRIZIONE_RIGA_GUI";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                RenderModificaRigaGUI(device, null, null, callingContext, isError);
            }
        }

        #endregion

        #region RenderImportoRigaInput

        /// <summary>
        /// State is set before Render, so the component can replace it. If Render returns without
        /// waiting for input and has left RENDER_MAIN, main is forced at once. Unlike the row
        /// editing screen, the fax setting is left unchanged. HandleEventOnMain can also open this
        /// keyboard directly.
        /// </summary>
        private void RenderImportoRigaInput(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, String callingContext,
            bool isError)
        {

            SetMenuCard(device, "FullDeactive");
            device.LastResumableState = "WAITING_IMPORTO_RIGA_PIETANZA_INPUT";
            device.State = "WAITING_IMPORTO_RIGA_PIETANZA_INPUT";
            Due_OrderManWorkFlowComponent cmp = Components["ModificaImportoRigaPietanza"];
            bool waitingForInput = cmp.Render(device, null, parameters);
            if (!waitingForInput && device.State == "RENDER_MAIN")
            {
                ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// Amount input accepted by the keyboard goes to the key-17 gate on the same event.
        /// </summary>
        private void ProcessInputImportoRigaPietanzaInput(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "ProcessInputImportoRigaPietanzaInput", parameters);

            Due_OrderManWorkFlowComponent cmp = Components["ModificaImportoRigaPietanza"];
            bool handled = cmp.HandleFeedback(device, null, parameters);
            if (handled)
            {

                Waiting17ForRenderModificaImportoRigaGUI(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// A RedirectToMain value of 1 in the device property bag is removed and sends the device
        /// to main. Any other value, or none (fallback 0), returns to the row editing screen.
        /// Removing the flag first stops the next amount edit from redirecting as well.
        /// </summary>
        private void Waiting17ForRenderModificaImportoRigaGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters,
            string callingContext, bool isError)
        {
            device.LastResumableState = "WAITING_17_FOR_RENDER_MODIFICA_IMPORTO_RIGA_GUI";
            device.State = "WAITING_17_FOR_RENDER_MODIFICA_IMPORTO_RIGA_GUI";

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            if (device.LastKeyCode == 17)
            {
                if (device.PropertyBag.SafeGet("RedirectToMain", 0) == 1)
                {
                    device.PropertyBag.Remove("RedirectToMain");
                    ForceRenderMain(device, null, null, callingContext, isError);
                }
                else
                {
                    RenderModificaRigaGUI(device, null, null, callingContext, isError);
                }
            }
        }
        #endregion

        #region RenderOpzioniGUI

        /// <summary>
        /// Options screen, reached from main, the table map and several other screens. It follows
        /// the usual render cycle with the menu card and fax off.
        /// </summary>
        private void RenderOpzioniGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Due_OrderManBaseManagerLogUtils.Debug(_log, device, originalEventArgs, "RenderOpzioniGUI", parameters);

            SetMenuCard(device, "FullDeactive");
            SetFaxEnabled(device, false);
            Display.Blank(device);

            Due_OrderManWorkFlowComponent cmp = Components["OpzioniGUI"];
            bool waitingForInput = cmp.Render(device, string.Empty, parameters);
            if (waitingForInput)
            {
                Display.DeviceWaitsForInput(device, true);
            }
            device.LastResumableState = "WAITING_ACTION_ON_OPZIONI_GUI";
            device.State = "WAITING_ACTION_ON_OPZIONI_GUI";
        }

        /// <summary>
        /// Dispatches the options component's request to the table tools, payment and split bill,
        /// pre-bill recovery, fidelity, production-centre fax, order deletion, logout or main.
        /// </summary>
        private void HandleEventOnOpzioniGUI(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext,
            bool isError)
        {
            Due_OrderManWorkFlowComponent cmp = Components["OpzioniGUI"];
            bool moreEvents = cmp.HandleFeedback(device, null, parameters);
            if (moreEvents)
            {
                switch (device.State)
                {

                    case "RENDER_UNISCI_TAVOLI_INPUT":
                        RenderUnisciTavoliGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_DIVIDI_TAVOLI_INPUT":
                        RenderDividiTavoliGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_SPOSTA_COMANDA_INPUT":
                        RenderSpostaComandaGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT":
                        RenderToggleAttivazioneSottotavoliGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_STAMPA_DOCUMENTO_INPUT":
                        RenderStampaDocumentoGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT":
                        RenderAndResetStampaDocumentoGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_CONTI_SEPARATI_MAIN":
                        RenderContiSeparatiGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_RECUPERO_PRECONTO":
                        RenderRecuperoPrecontoGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_FIDELITY_CREATION_GUI":
                        RenderCreazioneFidelityGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "RENDER_FAX_CENTRO_PRODUZIONE_GUI":
                        // Only entries from the options screen ask the fax component to reset. The
                        // indexer write requires non-null parameters.
                        parameters["resetGuiFax"] = true;
                        RenderFaxCentroProduzioneGUI(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    case "FORCE_RENDER_DELETE_ORDER":
                        ForceRenderDeleteOrder(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                    // This request logs the user out. With a room, a table and an order open, the
                    // order is first checked with TestaSeOkPerStampaSuCDP. On failure a message
                    // box is shown, State becomes RENDER_MAIN without main being drawn, and the
                    // user stays logged in. On success PrintOrder runs and then the logout
                    // follows. Without an open order the user is logged out at once.
                    case "WAITING_USERNAME_SELECTION":
                        if (device.Comanda != null && device.Tavolo != null && device.Sala != null) {
                            string message = ""; 
                            if (!device.Comanda.TestaSeOkPerStampaSuCDP(ref message)) {
                                RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), device.ComandaManager.GetLocalizedString("VariationErrorBody"));
                                device.LastResumableState = "RENDER_MAIN";
                                device.State = "RENDER_MAIN";
                                device.ResetGuiRefreshPendingMode();
                            }
                            else {
                                Due_OrderManComandaManager managerNew = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
                                managerNew.PrintOrder(device, false);

                                device.IsLoggedIn = false;
                                device.User = null;
                                device.State = "WAITING_USERNAME_SELECTION";
                                device.LastResumableState = "WAITING_USERNAME_SELECTION";
                                Display.Blank(device);
                                RenderUsernameSelection(device, originalEventArgs, parameters, callingContext, isError);
                            }
                        } else {
                            device.IsLoggedIn = false;
                            device.User = null;
                            device.State = "WAITING_USERNAME_SELECTION";
                            device.LastResumableState = "WAITING_USERNAME_SELECTION";
                            Display.Blank(device);
                            RenderUsernameSelection(device, originalEventArgs, parameters, callingContext, isError);
                        }
                        break;
                    case "RENDER_MAIN":
                        ForceRenderMain(device, originalEventArgs, parameters, callingContext, isError);
                        break;
                }
            }
        }

        #endregion


        #region Instance state

        /// <summary>
        /// Maps event key to a list that maps device state to function. It is filled only through
        /// AddFunction, and the SortedDictionary keeps event keys in order.
        /// </summary>
        private readonly SortedDictionary<string, Due_OrderManFunctionsList> _functionsMappings = new SortedDictionary<string, Due_OrderManFunctionsList>();

        /// <summary>
        /// Components in the order AddComponent received them, each already initialized. The
        /// Components property exposes the list, and DataPreload loads every entry in it.
        /// </summary>
        private readonly Due_OrderManWorkFlowComponentsList _components = new Due_OrderManWorkFlowComponentsList();

        /// <summary>
        /// Started and stopped around each dispatched function. Because Start resumes a stopped
        /// Stopwatch, its elapsed time adds up across every event this instance handles.
        /// </summary>
        private Stopwatch _internalExecuteEventFunctionStopWatch = new Stopwatch();
        #endregion

        #region Lazy state

        /// <summary>
        /// Static, so the first value read is shared by every instance until the process ends.
        /// </summary>
        private static bool? _lazyShowDetailedInfoOnLoad;

        #endregion

        #region c'tor, properties & methods

        /// <summary>
        /// An incompatible version is only logged, and construction goes on. The handler is
        /// subscribed to the antenna driver, then the function map and the component list are
        /// built. A missing or broken configuration section makes the constructor throw from
        /// InitWorkFlowComponentsFromConfiguration.
        /// </summary>
        public Due_OrderManManagerMax() : base()
        {
            if (!DAL.IsCompatibileEasyPosVersion())
            {
                _log.Error("Manager initialization error");
            }
            Antenna.ExecuteEventFunction += ExecuteEventFunction;
            InitFunctions();
            InitWorkFlowComponentsFromConfiguration();
            

        }
        private static RalvaRioFaxRigaHandler _lazyFaxHandler;

        /// <summary>
        /// Read from the ShowDetailedInfoOnOrderManCommandLoad setting once. The value decides
        /// whether DataPreload repeats its notice during loading.
        /// </summary>
        public bool ShowDetailedInfoOnLoad
        {
            get
            {
                if (!_lazyShowDetailedInfoOnLoad.HasValue)
                {
                    _lazyShowDetailedInfoOnLoad = GetSimpleSetting("ShowDetailedInfoOnOrderManCommandLoad", false);
                }
                return _lazyShowDetailedInfoOnLoad.Value;
            }
        }

        /// <summary>
        /// Fetched from the managers pool on first use and kept in a static field shared by every
        /// instance.
        /// </summary>
        public RalvaRioFaxRigaHandler FaxHandler
        {
            get
            {
                if (_lazyFaxHandler == null)
                {
                    _lazyFaxHandler = Due_ManagersPool.GetManager<RalvaRioFaxRigaHandler>();
                }
                return _lazyFaxHandler;
            }
        }

        private static RalvaRioMenuCardSurfaceHandler _lazyMenuCardHandler;

        /// <summary>
        /// Pool-backed like FaxHandler. SetMenuCard hands every schema change to this handler.
        /// </summary>
        public RalvaRioMenuCardSurfaceHandler MenuCardHandler
        {
            get
            {
                if (_lazyMenuCardHandler == null)
                {
                    _lazyMenuCardHandler = Due_ManagersPool.GetManager<RalvaRioMenuCardSurfaceHandler>();
                }
                return _lazyMenuCardHandler;
            }
        }

        private static Due_OrderManDAL _lazyDal;

        private static Due_ISecurityMappedManager _lazySecurityManager;

        /// <summary>
        /// Throws when the pool returns no security manager. The static field then stays null, so
        /// the next access asks the pool again.
        /// </summary>
        public Due_ISecurityMappedManager SecurityManager
        {
            get
            {
                if (_lazySecurityManager == null)
                {
                    _lazySecurityManager = Due_ManagersPool.GetManager<Due_SecurityMappedManager>();
                    if (_lazySecurityManager == null)
                    {
                        throw new InvalidOperationException("Cannot work without a valid security manager");
                    }
                }
                return _lazySecurityManager;
            }
        }

        public SortedDictionary<string, Due_OrderManFunctionsList> FunctionsMappings
        {
            get
            {
                return _functionsMappings;
            }
        }

        public Due_OrderManWorkFlowComponentsList Components
        {
            get
            {
                return _components;
            }
        }

        /// <summary>
        /// The data layer, cached statically on first use. It supplies rooms, categories, versions
        /// and the customer assignment.
        /// </summary>
        public Due_OrderManDAL DAL
        {
            get
            {
                if (_lazyDal == null)
                {
                    _lazyDal = Due_ManagersPool.GetManager<Due_OrderManDAL>();

                }
                return _lazyDal;
            }
        }

        private static RalvaRioAntennaDriver _lazyAntenna;
        /// <summary>
        /// The driver whose ExecuteEventFunction event feeds every device event into this class.
        /// </summary>
        public RalvaRioAntennaDriver Antenna
        {
            get
            {
                if (_lazyAntenna == null)
                {
                    _lazyAntenna = Due_ManagersPool.GetManager<RalvaRioAntennaDriver>();
                }
                return _lazyAntenna;
            }
        }

        private static RalvaRioDevicesManager _lazyDevices;

        /// <summary>
        /// Devices.Devices is the map keyed by serial number. ExecuteEventFunction adds new devices
        /// to it and ResetDevice removes them from it.
        /// </summary>
        public RalvaRioDevicesManager Devices
        {
            get
            {
                if (_lazyDevices == null)
                {
                    _lazyDevices = Due_ManagersPool.GetManager<RalvaRioDevicesManager>();
                }
                return _lazyDevices;
            }
        }

        /// <summary>
        /// Null arguments throw ArgumentNullException. The inner list for an event key is created
        /// on its first registration, and the function is then stored under the device state by
        /// indexer assignment.
        /// </summary>
        public void AddFunction(string eventMapping, string deviceState, Due_OrderManFunction f)
        {
            if (eventMapping == null)
            {
                throw new ArgumentNullException("eventMapping", "Cannot register a function with a null event mapping key");
            }
            if (deviceState == null)
            {
                throw new ArgumentNullException("deviceState", "Cannot register a function with a null device state mapping key");
            }
            if (f == null)
            {
                throw new ArgumentNullException("f", "Cannot register a null function");
            }
            if (!FunctionsMappings.ContainsKey(eventMapping))
            {
                FunctionsMappings[eventMapping] = new Due_OrderManFunctionsList();
            }
            FunctionsMappings[eventMapping][deviceState] = f;
        }

        #endregion

        #region Execute Event Functions

        /// <summary>
        /// Entry point from the antenna driver. The event's public properties and fields become the
        /// parameters table, and its serialNumber identifies the device. Without a serial number,
        /// InternalExecuteEventFunction still runs but returns right after its error log. For an
        /// unknown serial, only LEO2, LEO, MAX and DON power-on events create a device, with the
        /// model taken from the event key minus "PowerOn" (MAXPowerOn gives MAX). A device that
        /// GetNewDevice rejects gets an error box. Every dispatch runs between Channel.OpenDevice
        /// and Channel.CloseDevice.
        /// </summary>
        private void ExecuteEventFunction(object originalEventArgs, string eventKey, bool isError)
        {
            Hashtable parameters = originalEventArgs.GetPublicPropertiesAndFields();
            // The entry must hold a boxed int or null; a missing key also gives null.
            int? serialNumber = (int?)parameters["serialNumber"];
            if (!serialNumber.HasValue)
            {
                // we can't identify the device -> we can't invoke any function -> just do nothing
                InternalExecuteEventFunction(null, originalEventArgs, eventKey, isError);
            }
            else
            {
                int sernum = serialNumber.Value;
                Due_OrderManDevice device = Devices.GetDevice(sernum);
                if (device == null)
                {
                    switch (eventKey)
                    {
                        case "LEO2PowerOn":
                        case "LEOPowerOn":
                        case "MAXPowerOn":
                        case "DONPowerOn":
                            // We should create the device and let it process its power on signature
                            string model = eventKey.Replace("PowerOn", string.Empty);
                            const bool shouldPowerOn = true;
                            device = Devices.GetNewDevice(sernum, model, shouldPowerOn);
                            if (device == null)
                            {
                                if (_log.IsErrorEnabled)
                                {
                                    _log.Error("Unrecognized device with serial number = " + sernum);
                                }
                                SendMessageToUnsupportedDevice(sernum, model);
                                return;
                            }
                            else
                            {
                                Devices.Devices.Add(sernum, device);
                            }
                            break;
                        default:
                            // We cannot create the device without knowing its model...
                            return;
                    }
                }

                Channel.OpenDevice(device);
                InternalExecuteEventFunction(device, originalEventArgs, eventKey, isError);
                Channel.CloseDevice(device);
            }
        }

        /// <summary>
        /// Looks the device up again from the event's serial number and runs the function against
        /// that mapped device, so it also works when ExecuteMenuCardCommand calls it with an event
        /// key it passes on. Functions are looked up first for the exact device state, then under
        /// "*". With neither, the event is dropped after info logging. The one exception is a
        /// TouchButtonPressed while a list is open, which re-arms the input wait.
        /// </summary>
        private void InternalExecuteEventFunction(Due_OrderManDevice device, object originalEventArgs, string eventKey, bool isError)
        {
            string executionDescription = "InternalExecuteEventFunction: Analyzing eventKey '" + eventKey + "'";
            if (device != null)
            {
                executionDescription += " on " + device;
            }
            if (isError && _log.IsErrorEnabled)
            {
                _log.ErrorFormat("Error: {0}; {1}", eventKey, originalEventArgs);
            }

            Hashtable parameters = originalEventArgs.GetPublicPropertiesAndFields();
            int? serialNumber = (int?)parameters["serialNumber"];
            if (!serialNumber.HasValue)
            {
                return;
            }

            int sernum = serialNumber.Value;
            Due_OrderManDevice mappedDevice = Devices.GetDevice(sernum);
            if (mappedDevice == null)
            {
                switch (eventKey)
                {
                    case "LEO2PowerOn":
                    case "LEOPowerOn":
                    case "MAXPowerOn":
                    case "DONPowerOn":
                        // We should create the device and let it process its power on signature
                        string model = eventKey.Replace("PowerOn", string.Empty);
                        const bool shouldPowerOn = true;
                        mappedDevice = Devices.GetNewDevice(sernum, model, shouldPowerOn);
                        if (mappedDevice == null)
                        {
                            if (_log.IsErrorEnabled)
                            {
                                _log.Error("Unrecognized device with serial number = " + sernum);
                            }
                            SendMessageToUnsupportedDevice(sernum, model);
                            return;
                        }
                        else
                        {
                            Devices.Devices.Add(sernum, mappedDevice);
                        }
                        break;
                    default:
                        // We cannot create the device without knowing its model...
                        return;
                }
            }

            Due_OrderManFunctionsList availableFunctionsForEvent;
            FunctionsMappings.TryGetValue(eventKey, out availableFunctionsForEvent);
            if (availableFunctionsForEvent == null)
            {
                if (_log.IsInfoEnabled)
                {
                    _log.InfoFormat("availableFunctionsForEvent is null for event '{0}', exit function", eventKey);
                }
                return;
            }
            Due_OrderManFunction ordermanFunction;
            availableFunctionsForEvent.TryGetValue(mappedDevice.State, out ordermanFunction);
            if (ordermanFunction == null)
            {
                if (_log.IsInfoEnabled)
                {
                    _log.InfoFormat("ordermanFunction is null for state '{0}'", mappedDevice.State);
                }
                // The wildcard entry is the fallback, so an exact state registration always wins
                // over "*" for the same event key.
                availableFunctionsForEvent.TryGetValue("*", out ordermanFunction);
                if (ordermanFunction == null)
                {
                    if (_log.IsInfoEnabled)
                    {
                        _log.InfoFormat("ordermanFunction is null for state '{0}'", "*");
                    }
                    if ("TouchButtonPressed".Equals(eventKey) && "WAITING_ACTION_ON_LIST".Equals(mappedDevice.State))
                    {
                        Display.DeviceWaitsForInput(mappedDevice, true);
                    }
                    return;
                }
            }

            _internalExecuteEventFunctionStopWatch.Start();
            ordermanFunction(mappedDevice, originalEventArgs, parameters, eventKey, isError);
            _internalExecuteEventFunctionStopWatch.Stop();
        }


        #endregion

        /// <summary>
        /// Each component is initialized before it is stored, and a null component throws. The key
        /// is passed on to _components.Add without being checked here.
        /// </summary>
        private void AddComponent(string key, Due_OrderManWorkFlowComponent component)
        {
            if (component == null)
            {
                throw new ArgumentNullException("component", "Cannot add a null component");
            }
            component.Initialize();
            KeyValuePair<string, Due_OrderManWorkFlowComponent> item = new KeyValuePair<string, Due_OrderManWorkFlowComponent>(key, component);
            _components.Add(item);
        }

        private static Due_OrderManUsersManager _lazyUsersManager;

        /// <summary>
        /// Supplies the user list for username selection and for serial-number user bindings. It is
        /// cached statically on first use.
        /// </summary>
        protected Due_OrderManUsersManager UsersManager
        {
            get
            {
                if (_lazyUsersManager == null)
                {
                    _lazyUsersManager = Due_ManagersPool.GetManager<Due_OrderManUsersManager>();
                }
                return _lazyUsersManager;
            }
        }

        private SortedList<string, string> _lazySerialNumberBindingsForUsers;

        [Description(@"Indica quali utenti sono legati a specifici palmari.
La sintassi da usare è: seriale=Username;seriale=Username;seriale=Username
Esempio: 1234567=sa;456778678=Utente1;345345=Utente2")]
        private SortedList<string, string> SerialNumberBindingsForUsers
        {
            // Parsed once from the CSV setting into a sorted map from serial number to username.
            // While the setting is absent, the property returns null and reads the setting again
            // on every access.
            get
            {
                if (_lazySerialNumberBindingsForUsers == null)
                {
                    string list = GetSimpleSetting<string>("SerialNumberBindingsForUsers");
                    if (list != null)
                    {
                        SortedList<string, string> tmp = new SortedList<string, string>();
                        tmp.InitializeFromKeyValuePairsInCSV(list);
                        _lazySerialNumberBindingsForUsers = tmp;
                    }
                }
                return _lazySerialNumberBindingsForUsers;
            }
        }

        private bool? _lazyTableSelectionIsMainScreen;

        /// <summary>
        /// Cached per instance on first read. The value decides whether RenderMain sends a device
        /// with a room but no table to table selection.
        /// </summary>
        private bool TableSelectionIsMainScreen
        {
            get
            {
                if (!_lazyTableSelectionIsMainScreen.HasValue)
                {
                    _lazyTableSelectionIsMainScreen = GetSimpleSetting<bool>("TableSelectionIsMainScreen");
                }
                return _lazyTableSelectionIsMainScreen.Value;
            }
        }

        private SortedList<string, int> _lazySerialNumberBindingsForRooms;

        [Description(@"Indica quali sale sono legate a specifici palmari.
La sintassi da usare è: seriale=ID Sala;seriale=ID Sala;seriale=ID Sala
Esempio: 1234567=1;456778678=2;345345=3")]
        private SortedList<string, int> SerialNumberBindingsForRooms
        {
            // Same lazy parsing as the user bindings, with room ids as int values. The result
            // stays null while the setting is missing.
            get
            {
                if (_lazySerialNumberBindingsForRooms == null)
                {
                    string list = GetSimpleSetting<string>("SerialNumberBindingsForRooms");
                    if (list != null)
                    {
                        SortedList<string, int> tmp = new SortedList<string, int>();
                        tmp.InitializeFromKeyValuePairsInCSV(list);
                        _lazySerialNumberBindingsForRooms = tmp;
                    }
                }
                return _lazySerialNumberBindingsForRooms;
            }

        }

        private bool? _lazyAlwaysDeleteRowsComanda;

        [Description("Attiva la cancellazione incondizionata delle righe in Comanda")]
        private bool AlwaysDeleteRowsComanda
        {
            // Cached per instance on first read.
            get
            {
                if (!_lazyAlwaysDeleteRowsComanda.HasValue)
                {
                    _lazyAlwaysDeleteRowsComanda = GetSimpleSetting<bool>("AlwaysDeleteRowsComanda");
                }
                return _lazyAlwaysDeleteRowsComanda.Value;
            }
        }

        private bool? _lazyFaxEnabled;

        [Description("Attiva/Disattiva il fax")]
        private bool FaxEnabled
        {
            // Cached per instance on first read. When false, SetFaxEnabled never reaches the fax
            // handler.
            get
            {
                if (!_lazyFaxEnabled.HasValue)
                {
                    _lazyFaxEnabled = GetSimpleSetting<bool>("FaxEnabled");
                }
                return _lazyFaxEnabled.Value;
            }
        }

        [Description("Consente la selezione del tavolo tramite tastiera alfanumerica")]
        private bool PrioritizeTableSelectionUsingKeyboard
        {
            // Read from settings on every access, unlike the cached flags above. It is consulted
            // by RenderMain and Waiting17ForRenderMain.
            get
            {
                return GetSimpleSetting<bool>("PrioritizeTableSelectionUsingKeyboard");
            }
        }

        #region private methods

        /// <summary>
        /// Creates a throwaway device with the power-on flag false, only to open the channel to
        /// that serial number, show the error box and close the channel again. The device is never
        /// added to Devices.
        /// </summary>
        private void SendMessageToUnsupportedDevice(int serialNumber, string model)
        {
            Due_OrderManDevice d = Devices.GetNewDevice(serialNumber, model, false);
            Channel.OpenDevice(d);
            Display.MessageBox("ERRORE", "Dispositivo non supportato, o licenza non valida per il numero seriale " + serialNumber);
            Channel.CloseDevice(d);
        }

        /// <summary>
        /// Marks the device as off and not waiting for input. Its state and loaded data are kept,
        /// so the next power-on can resume.
        /// </summary>
        private void PowerOff(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (_log.IsWarnEnabled)
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "PowerOff");
            }
            device.PowerState = Due_OrderManDevicePowerState.OFF;
            device.IsWaitingUserInput = false;
        }


        /// <summary>
        /// Resets per-session display flags first: fax, open list, menu card schema and the last
        /// shown order total. It then chooses a path: a device whose data was never loaded gets the
        /// full preload, while one that already has it resumes its last state.
        /// </summary>
        private void PowerOn(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (_log.IsWarnEnabled)
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "PowerOn");
            }

            device.FaxEnabled = false;
            device.IsListOpenedOnDisplay = false;

            device.PowerState = Due_OrderManDevicePowerState.ON;
            device.MenuCardSchemaName = string.Empty;
            RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);

            if (!device.IsDataLoaded)
            {
                PowerOnLoadData(device, originalEventArgs, parameters, callingContext, isError);
            }
            else
            {
                PowerOnDontLoadData(device, originalEventArgs, parameters, callingContext, isError);
            }
        }

        /// <summary>
        /// Display.Initialize(true) and DataPreload run before the menu card macro, so every
        /// component has loaded its data for this device before the menu card loader's macro goes
        /// through the channel. Login handling follows last.
        /// </summary>
        private void PowerOnLoadData(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (_log.IsWarnEnabled)
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "Loading data on device");
            }
            Display.Initialize(true);
            // Data preload
            DataPreload(device, originalEventArgs, parameters, callingContext, isError);
            // Menu Card state
            Due_IOrderManCommand menuCardLoader = Components["MenuCard"].Loader;
            Channel.RunMacro(device, menuCardLoader);
            if (_log.IsWarnEnabled)
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "Data load completed");
            }
            UserStartupOnDevice(device, originalEventArgs, parameters, callingContext, isError);
        }

        /// <summary>
        /// Makes sure both states have content. An empty State sets both fields to POWER_ON, and an
        /// empty LastResumableState copies State. Example: State WAITING_17_FOR_RENDER_MAIN with
        /// LastResumableState WAITING_USERNAME_SELECTION ends with State
        /// WAITING_USERNAME_SELECTION. Pending buffers and rendering state are cleared and the menu
        /// card macro is sent again before State is restored.
        /// </summary>
        private void PowerOnDontLoadData(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            if (_log.IsWarnEnabled)
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "Data is already loaded");
            }
            if (!device.State.HasContent())
            {
                device.LastResumableState = "POWER_ON";
                device.State = "POWER_ON";
            }
            if (!device.LastResumableState.HasContent())
            {
                device.LastResumableState = device.State;
            }
            device.ResetGuiRefreshPendingMode();
            device.ClearPendingBuffers();
            RalvaRioComandaRenderingEngineDriver.ResetOrCreate(device);

            Display.Initialize(false);
            // Menu Card state
            Due_IOrderManCommand menuCardLoader = Components["MenuCard"].Loader;
            Channel.RunMacro(device, menuCardLoader);
            SetMenuCard(device, "FullDeactive");
            if (device.LastResumableState != null)
            {
                device.State = device.LastResumableState;
            }

            UserStartupOnDevice(device, originalEventArgs, parameters, callingContext, isError);
        }

        /// <summary>
        /// A room binding applies only while no table is selected, and sets both Sala and
        /// SalaDefault; a bound id that matches no room sets them to null. A user binding logs that
        /// user in without a password and goes to main, while a binding to an unknown username
        /// falls back to user selection. Without a binding, PreserveLoggedInUserSelectionOnStartup
        /// lets a device that is still logged in return to main.
        /// </summary>
        private void UserStartupOnDevice(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            string serialNumber = device.SerialNumber.ToString();

            // Does sala binding exist?
            if (SerialNumberBindingsForRooms.ContainsKey(serialNumber) && device.Tavolo == null)
            {
                int salaId = SerialNumberBindingsForRooms[serialNumber];
                Sala s = DAL.GetSale(true).Where(x => x.GetId() == salaId).FirstOrDefault();
                device.Sala = s;
                device.SalaDefault = s;
            }

            // Does user binding exist?
            if (SerialNumberBindingsForUsers.ContainsKey(serialNumber))
            {
                Display.Blank(device);
                string username = SerialNumberBindingsForUsers[serialNumber];
                Due_OrderManUser user = UsersManager.GetUsers().Where(p => p.Username == username).FirstOrDefault();
                if (user != null)
                {
                    device.User = user;
                    device.IsLoggedIn = true;
                    RedirectToMain(device, originalEventArgs, parameters, callingContext, isError);
                }
                else
                {
                    RenderUsernameSelection(device, originalEventArgs, parameters, callingContext, isError);
                }
            }
            else
            {
                if (device.IsLoggedIn && device.User != null && PreserveLoggedInUserSelectionOnStartup)
                {
                    Display.Blank(device);
                    RedirectToMain(device, originalEventArgs, parameters, callingContext, isError);
                }
                else
                {
                    RenderUsernameSelection(device, originalEventArgs, parameters, callingContext, isError);
                }
            }
        }

        /// <summary>
        /// Da impostarsi a true per impostare il ritorno alla visualizzazione della percentuale di un preconto corrente di una comanda quando l'utente ha già fatto il login
        /// </summary>
        public bool PreserveLoggedInUserSelectionOnStartup
        {
            // Read through GetAbsoluteSetting on every access, not cached.
            get
            {
                return GetAbsoluteSetting<bool>("PreserveLoggedInUserSelectionOnStartup");
            }
        }

        /// <summary>
        /// Drops the incoming event args and parameters and calls RenderMain with nulls.
        /// </summary>
        private void RedirectToMain(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            RenderMain(device, null, null, callingContext, isError);
        }

        private static RalvaRioDisplayDriver _lazyDisplay;

        /// <summary>
        /// Display driver shared statically by every instance. Almost every screen method draws
        /// through it.
        /// </summary>
        public RalvaRioDisplayDriver Display
        {
            get
            {
                if (_lazyDisplay == null)
                {
                    _lazyDisplay = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                }
                return _lazyDisplay;
            }
        }

        private static RalvaRioChannelDriver _lazyChannel;
        /// <summary>
        /// Channel driver, cached statically. It brackets each dispatch with OpenDevice and
        /// CloseDevice and sends the menu card macro.
        /// </summary>
        public RalvaRioChannelDriver Channel
        {
            get
            {
                if (_lazyChannel == null)
                {
                    _lazyChannel = Due_ManagersPool.GetManager<RalvaRioChannelDriver>();
                }
                return _lazyChannel;
            }
        }

        /// <summary>
        /// Shows identifying lines on screen, namely the entry assembly version, device model and
        /// serial, and the data-layer and office versions, plus a do-not-shutdown notice. It then
        /// calls Load for every component on this device. With ShowDetailedInfoOnLoad on, the
        /// notice is repeated after every 15th component, so 40 components repeat it after the 15th
        /// and the 30th. IsDataLoaded is set only after all loads, so an exception in a Load leaves
        /// it false and the next power-on preloads again.
        /// </summary>
        private void DataPreload(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError)
        {
            Display.ClearScreen();
            Display.FontProp(device, 1, 1, 4);
            Display.RenderMessage(GetLocalizedString("Initialization"));
            Display.FontProp(device, 1, 0, 4);
            Display.RenderMessage(string.Format("Contoso EasyOrder {0}", Assembly.GetEntryAssembly().GetName().Version.ToString()));
            Display.RenderMessage(string.Format("Device model: {0}", device.Model));
            Display.RenderMessage(string.Format("Serial number: {0}", device.SerialNumber));
            Display.RenderMessage(string.Format("EasyPOS DLL version: {0}", DAL.EasyPosVersion));
            Display.RenderMessage(string.Format("BackOffice version: {0}", DAL.DbVersionManager.GetBackOfficeVersion()));
            Display.RenderMessage(string.Format("FrontOffice version: {0}", DAL.DbVersionManager.GetFrontOfficeVersion()));
            RenderDoNotShutDownDisclaimer(device);

            if (_log.IsWarnEnabled)
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "Loading data...");
            }
            DateTime start = DateTime.Now;
            int counter = 0;
            foreach (KeyValuePair<string, Due_OrderManWorkFlowComponent> comp in Components)
            {
                comp.Value.Load(device, null, null);
                counter++;
                if (ShowDetailedInfoOnLoad)
                {
                    if (counter % 15 == 0)
                    {
                        RenderDoNotShutDownDisclaimer(device);
                    }
                }
            }
            DateTime end = DateTime.Now;
            if (_log.IsWarnEnabled)
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "Data loaded in " + (end - start));
            }
            device.IsDataLoaded = true;
        }

        /// <summary>
        /// Switches font properties for the notice and back afterwards. The second FontProp call
        /// uses the same values DataPreload uses for its body lines.
        /// </summary>
        private void RenderDoNotShutDownDisclaimer(Due_OrderManDevice device)
        {
            Display.FontProp(device, 1, 0xC1, 0);
            Display.RenderMessage("\r" + GetLocalizedString("DoNotShutdownDevice") + "\r");
            Display.FontProp(device, 1, 0, 4);
        }
        #endregion

        /// <summary>
        /// A null device throws. The device is reset and optionally removed from Devices, then
        /// powered on again with null parameters. Which power-on path follows depends on
        /// IsDataLoaded as Reset leaves it.
        /// </summary>
        public void ResetDevice(Due_OrderManDevice device, bool alsoRemoveItFromConnectedDevices)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot reset a null device");
            }
            Due_OrderManDeviceLogUtils.Warn(_log, device, "Resetting device");
            device.Reset();
            Due_OrderManDeviceLogUtils.Warn(_log, device, "Removing device");
            if (alsoRemoveItFromConnectedDevices)
            {
                Devices.Devices.Remove(device.SerialNumber);
            }
            PowerOn(device, null, null, null, false);
        }

        /// <summary>
        /// A null device throws; the schema name goes unchanged to the menu card handler.
        /// </summary>
        public void SetMenuCard(Due_OrderManDevice device, string schema)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot set the menucard state of a null device");
            }

            MenuCardHandler.Execute(device, schema);
        }

        /// <summary>
        /// A null device throws. When the FaxEnabled setting is off, the call changes nothing on
        /// the device.
        /// </summary>
        public void SetFaxEnabled(Due_OrderManDevice device, bool enabled)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot set the fax state of a null device");
            }
            if (FaxEnabled)
            {
                FaxHandler.Execute(device, enabled);
            }
        }

        /// <summary>
        /// Leaves any screen for the main screen through ForceRenderMain with null event args and
        /// null parameters.
        /// </summary>
        public void ExitUnlockScreen(Due_OrderManDevice device)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot exit the unlock screen for a null device");
            }
            ForceRenderMain(device, null, null, null, false);
        }

        /// <summary>
        /// The section is looked up by this class's full type name. The component of every entry is
        /// constructed, disabled ones included, and only enabled ones are initialized and added. A
        /// disabled entry must therefore still name a resolvable class with the expected
        /// constructor.
        /// </summary>
        private void InitWorkFlowComponentsFromConfiguration()
        {
            string sectionName = GetType().FullName;
            Due_OrderManManagerMaxConfigSection section = (Due_OrderManManagerMaxConfigSection)ConfigurationManager.GetSection(sectionName);
            if (section == null)
            {
                throw new InvalidOperationException("Cannot initialize using a null configuration section. Check for the existence of the section '" + sectionName + "'");
            }

            foreach (Due_OrderManManagerMaxConfigSectionWorkFlowComponent cmp in section.WorkFlowComponents)
            {
                Due_OrderManWorkFlowComponent component = GetNewComponent(cmp);
                if (cmp.IsEnabled)
                {
                    AddComponent(cmp.ComponentKey, component);
                }
            }
        }

        /// <summary>
        /// Resolves the configured class name through Due_ReflectionUtils and invokes its public
        /// constructor that takes a single Due_IOrderManWorkFlowComponentConfiguration, passing the
        /// configuration entry itself. A missing name, an unknown type or a missing constructor
        /// throws. A type that is not a Due_OrderManWorkFlowComponent yields null through the
        /// as-cast, which AddComponent rejects for enabled entries.
        /// </summary>
        private static Due_OrderManWorkFlowComponent GetNewComponent(Due_OrderManManagerMaxConfigSectionWorkFlowComponent cmp)
        {
            string cmpClass = cmp.ComponentClass;
            if (!cmpClass.HasContent())
            {
                throw new InvalidOperationException("Cannot resolve a workflow component without a valid class fullname");
            }
            Type cmpType = Due_ReflectionUtils.GetType(cmpClass, true, false, false, false, false);
            if (cmpType == null)
            {
                throw new InvalidOperationException("Cannot resolve the type " + cmpClass);
            }
            Type[] cParams = new Type[] { typeof(Due_IOrderManWorkFlowComponentConfiguration) };
            ConstructorInfo cinfo = cmpType.GetConstructor(cParams);
            if (cinfo == null)
            {
                throw new InvalidOperationException("Cannot resolve the constructor of the workflow component " + cmpClass);
            }
            object[] cValues = new object[] { cmp };
            Due_OrderManWorkFlowComponent newComponent = cinfo.Invoke(cValues) as Due_OrderManWorkFlowComponent;
            return newComponent;
        }

        /// <summary>
        /// Declared with new, so it hides Object.ToString rather than overriding it. String
        /// conversions and calls through an object or base reference still use the inherited
        /// method.
        /// </summary>
        public new string ToString()
        {
            return "OrderMan Manager MAX";
        }
    }
}
