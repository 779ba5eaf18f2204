/*
 * Static command handlers for the order screen, each marked with Due_OrderManDeviceCommand and
 * taking the device and the calling command. The portion and table commands first pass
 * RalvaRioMenuCardUtils.CanExecute. For a row already printed at least once, they also require the
 * ModificaQtaRigaStampata permission before handing the change to the pooled
 * Due_OrderManComandaManager. The product-code and quantity commands instead require the
 * WAITING_ACTION_ON_MAIN state and an open room, table and order, and build
 * device.CurrentProductCode across calls until it is submitted or cleared. On their main path most
 * handlers end by setting both State and LastResumableState to a render state so the main screen
 * is redrawn.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using Due.Sys;
using zennoLia;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.Comanda
{
    /// <summary>
    /// Classe di utilità per le righe del comanda
    /// </summary>
    public static class RalvaRioComandaUtils
    {
        /// <summary>
        /// Logger for this class; only the product-code and quantity commands use it, to record why
        /// a command was ignored.
        /// </summary>
        private static log4net.ILog _log = LogManager.GetLogger(typeof(RalvaRioComandaUtils));

        /// <summary>
        /// Attiva o disattiva la visualizzazione dei prezzi
        /// </summary>
        [Due_OrderManDeviceCommand("ToggleModalitaConto_Name", "ToggleModalitaConto_Description")]
        public static void ToggleModalitaConto(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            // If CanExecute refuses, the handler returns with no state change, so the price flag
            // stays as it was and no rerender is requested.
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "ToggleModalitaConto"))
            {
                return;
            }

            // The flag flips on each call, so running the command twice restores the original
            // visibility.
            device.IsPricesVisible = !device.IsPricesVisible;
            // State and LastResumableState are both set to RENDER_MAIN, keeping the state to
            // resume from in step with the one just requested.
            device.LastResumableState = "RENDER_MAIN";
            device.State = "RENDER_MAIN";
            device.ResetGuiRefreshPendingMode();
        }

        /// <summary>
        /// Dimezza la porzione della pietanza attualmente selezionata
        /// </summary>
        [Due_OrderManDeviceCommand("SetToHalfPortion_Name", "SetToHalfPortion_Description")]
        public static void SetToHalfPortion(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            // The action name passed to CanExecute is the handler's own name, as in the other
            // guarded handlers here.
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "SetToHalfPortion"))
            {
                return;
            }

            // When the selected comanda item is not a dish, nothing is changed, but the main
            // screen is still rerendered below.
            if (device.IsComandaSelectedItemPietanza)
            {
                RigaComanda pietanza = device.ComandaSelectedItem as RigaComanda;
                // The pooled manager supplies the permission check, the localized strings and the
                // portion change itself.
                Due_OrderManComandaManager manager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();

                // pietanze già stampate
                if (pietanza.StampataAlmenoUnaVolta)
                {
                    // verifica le autorizzazioni dell'utente
                    bool autorizzato = manager.SecurityManager.CheckUserPermission("ModificaQtaRigaStampata", device.User.ID);
                    // Only rows printed at least once need the permission; unprinted rows are
                    // halved without any check. On refusal a message box is shown and the screen
                    // returns to the main view with the quantity unchanged.
                    if (!autorizzato)
                    {
                        RalvaRioMenuCardUtils.Display.MessageBox(manager.GetLocalizedString("PermissionErrorTitle"), manager.GetLocalizedString("PermissionErrorBody"));
                        device.LastResumableState = "RENDER_MAIN";
                        device.State = "RENDER_MAIN";
                        device.ResetGuiRefreshPendingMode();
                        return;
                    }
                }

                // dimezza la quantità della pietanza
                manager.SetToHalfPortion(device, pietanza);
            }

            // Reached both after halving and when no dish is selected.
            device.LastResumableState = "RENDER_MAIN";
            device.State = "RENDER_MAIN";
            device.ResetGuiRefreshPendingMode();
        }

        /// <summary>
        /// Imposta la porzione della pietanza attualmente selezionata a quella parametrizzata
        /// </summary>
        private static void SetToCustomPortion(Due_OrderManDevice device, RalvaRioCommandBase caller, formatiPietanza formato, int prefixIndex)
        {
            // All four SetToCustomPortionN commands are checked under the single action name
            // SetToCustomPortion, so CanExecute cannot tell them apart.
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "SetToCustomPortion"))
            {
                return;
            }

            if (device.IsComandaSelectedItemPietanza)
            {
                RigaComanda pietanza = device.ComandaSelectedItem as RigaComanda;
                Due_OrderManComandaManager manager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();

                // pietanze già stampate
                if (pietanza.StampataAlmenoUnaVolta)
                {
                    // verifica le autorizzazioni dell'utente
                    bool autorizzato = manager.SecurityManager.CheckUserPermission("ModificaQtaRigaStampata", device.User.ID);
                    if (!autorizzato)
                    {
                        RalvaRioMenuCardUtils.Display.MessageBox(manager.GetLocalizedString("PermissionErrorTitle"), manager.GetLocalizedString("PermissionErrorBody"));
                        device.LastResumableState = "RENDER_MAIN";
                        device.State = "RENDER_MAIN";
                        device.ResetGuiRefreshPendingMode();
                        return;
                    }
                }

                // Unlike the half and quarter variants, the manager also receives the device's
                // current table, the chosen format and its index.
                manager.SetToCustomPortion(device, device.Tavolo, pietanza, formato, prefixIndex);
            }

            device.LastResumableState = "RENDER_MAIN";
            device.State = "RENDER_MAIN";
            device.ResetGuiRefreshPendingMode();
        }

        /// <summary>
        /// Imposta la porzione della pietanza attualmente selezionata a quella parametrizzata 1
        /// </summary>
        [Due_OrderManDeviceCommand("SetToCustomPortion1_Name", "SetToCustomPortion1_Description")]
        public static void SetToCustomPortion1(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            // Each public wrapper pairs a formatiPietanza value with its matching number, from
            // PORZIONE_1 with 1 through PORZIONE_4 with 4.
            SetToCustomPortion(device, caller, formatiPietanza.PORZIONE_1, 1);
        }

        /// <summary>
        /// Imposta la porzione della pietanza attualmente selezionata a quella parametrizzata 2
        /// </summary>
        [Due_OrderManDeviceCommand("SetToCustomPortion2_Name", "SetToCustomPortion2_Description")]
        public static void SetToCustomPortion2(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            SetToCustomPortion(device, caller, formatiPietanza.PORZIONE_2, 2);
        }

        /// <summary>
        /// Imposta la porzione della pietanza attualmente selezionata a quella parametrizzata 3
        /// </summary>
        [Due_OrderManDeviceCommand("SetToCustomPortion3_Name", "SetToCustomPortion3_Description")]
        public static void SetToCustomPortion3(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            SetToCustomPortion(device, caller, formatiPietanza.PORZIONE_3, 3);
        }

        /// <summary>
        /// Imposta la porzione della pietanza attualmente selezionata a quella parametrizzata 4
        /// </summary>
        [Due_OrderManDeviceCommand("SetToCustomPortion4_Name", "SetToCustomPortion4_Description")]
        public static void SetToCustomPortion4(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            SetToCustomPortion(device, caller, formatiPietanza.PORZIONE_4, 4);
        }

        /// <summary>
        /// Unlike the portion commands, the four product-code and quantity handlers skip CanExecute
        /// and guard on the device state instead.
        /// </summary>
        [Due_OrderManDeviceCommand("EnqueueToPendingProductCode_Name", "EnqueueToPendingProductCode_Description")]
        public static void EnqueueToPendingProductCode(Due_OrderManDevice device, RalvaRioCommandBase caller, string newCodeFragment)
        {
            // Fragments are accepted only while the main screen waits for input; in any other
            // state the call is logged and ignored, and CurrentProductCode is left as it was.
            if (device.State != "WAITING_ACTION_ON_MAIN")
            {
                _log.Warn("EnqueueToPendingProductCode: Must be inside the main screen to proceed");
                return;
            }

            // controlla la presenza del tavolo ed in seguito della comanda
            if (device.Sala == null || device.Tavolo == null || device.Comanda == null)
            {
                // A room, a table and an order must all be open; if any one is missing, a warning
                // is logged and nothing changes.
                _log.Warn("EnqueueToPendingProductCode: Must be inside an order to proceed");
                return;
            }

            // Fragments accumulate across calls, so "12" followed by "3" gives "123". A null
            // fragment appends nothing, because C# string concatenation treats null as empty.
            device.CurrentProductCode += newCodeFragment;

            // The device goes back to waiting for input without a state change, so the main screen
            // stays open for the next fragment.
            Due_ManagersPool.GetManager<RalvaRioDisplayDriver>().DeviceWaitsForInput(device, true);
        }

        [Due_OrderManDeviceCommand("ClearPendingProductCode_Name", "ClearPendingProductCode_Description")]
        public static void ClearPendingProductCode(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (device.State != "WAITING_ACTION_ON_MAIN")
            {
                _log.Warn("ClearPendingProductCode: Must be inside the main screen to proceed");
                return;
            }

            // controlla la presenza del tavolo ed in seguito della comanda
            if (device.Sala == null || device.Tavolo == null || device.Comanda == null)
            {
                _log.Warn("ClearPendingProductCode: Must be inside an order to proceed");
                return;
            }

            // Only the pending code is cleared; the order is untouched, and the device keeps
            // waiting for input as it does after an append.
            device.CurrentProductCode = string.Empty;

            Due_ManagersPool.GetManager<RalvaRioDisplayDriver>().DeviceWaitsForInput(device, true);
        }

        [Due_OrderManDeviceCommand("SubmitPendingProductCode_Name", "SubmitPendingProductCode_Description")]
        public static void SubmitPendingProductCode(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (device.State != "WAITING_ACTION_ON_MAIN")
            {
                _log.Warn("SubmitPendingProductCode: Must be inside the main screen to proceed");
                return;
            }

            // controlla la presenza del tavolo ed in seguito della comanda
            if (device.Sala == null || device.Tavolo == null || device.Comanda == null)
            {
                _log.Warn("SubmitPendingProductCode: Must be inside an order to proceed");
                return;
            }

            // The accumulated code goes to AddPietanzaOrVariazione with null as the last argument.
            // An empty code is passed through too, because there is no content check here.
            RalvaRioMenuCardCommandsProvider.AddPietanzaOrVariazione(device, caller, device.CurrentProductCode, null);
            // The code is cleared after the add so that the next typed code starts empty, and then
            // both states move to RENDER_MAIN.
            device.CurrentProductCode = string.Empty;
            device.LastResumableState = "RENDER_MAIN";
            device.State = "RENDER_MAIN";
        }

        [Due_OrderManDeviceCommand("IncreaseCurrentItem_Name", "IncreaseCurrentItem_Description")]
        public static void IncreaseCurrentItem(Due_OrderManDevice device, RalvaRioCommandBase caller, string qtyStr)
        {
            if (device.State != "WAITING_ACTION_ON_MAIN")
            {
                _log.Warn("IncreaseCurrentItem: Must be inside the main screen to proceed");
                return;
            }

            // controlla la presenza del tavolo ed in seguito della comanda
            if (device.Sala == null || device.Tavolo == null || device.Comanda == null)
            {
                _log.Warn("IncreaseCurrentItem: Must be inside an order to proceed");
                return;
            }

            // qtyStr must parse as an int. For "3" the current item is increased by 3, while text
            // such as "x" is skipped without a warning.
            int qty = 0;
            if (int.TryParse(qtyStr, out qty))
            {
                device.IncreaseCurrentItem(qty);
            }

            // These steps run whether or not the parse succeeded, so any pending product code is
            // discarded and the main screen is rerendered either way.
            device.CurrentProductCode = string.Empty;
            device.LastResumableState = "RENDER_MAIN";
            device.State = "RENDER_MAIN";
        }

        [Due_OrderManDeviceCommand("SetToQuarterPortion_Name", "SetToQuarterPortion_Description")]
        public static void SetToQuarterPortion(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "SetToQuarterPortion"))
            {
                return;
            }

            // Follows the same flow as SetToHalfPortion: a printed row needs
            // ModificaQtaRigaStampata, and otherwise the manager reduces the quantity to a
            // quarter.
            if (device.IsComandaSelectedItemPietanza)
            {
                RigaComanda pietanza = device.ComandaSelectedItem as RigaComanda;
                Due_OrderManComandaManager manager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();

                // pietanze già stampate
                if (pietanza.StampataAlmenoUnaVolta)
                {
                    // verifica le autorizzazioni dell'utente
                    bool autorizzato = manager.SecurityManager.CheckUserPermission("ModificaQtaRigaStampata", device.User.ID);
                    if (!autorizzato)
                    {
                        RalvaRioMenuCardUtils.Display.MessageBox(manager.GetLocalizedString("PermissionErrorTitle"), manager.GetLocalizedString("PermissionErrorBody"));
                        device.LastResumableState = "RENDER_MAIN";
                        device.State = "RENDER_MAIN";
                        device.ResetGuiRefreshPendingMode();
                        return;
                    }
                }

                // riduce a un quarto la quantità della pietanza
                manager.SetToQuarterPortion(device, pietanza);
            }

            device.LastResumableState = "RENDER_MAIN";
            device.State = "RENDER_MAIN";
            device.ResetGuiRefreshPendingMode();
        }


        /// <summary>
        /// Frees the table only when the device is inside an order; otherwise the handler just
        /// forces the main screen to rerender.
        /// </summary>
        [Due_OrderManDeviceCommand("FreeTable_Name", "FreeTable_Description")]
        public static void FreeTable(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            // comando permesso, procedo con la liberazione del tavolo
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "FreeTable"))
            {
                return;
            }

            if (device.IsInComanda)
            {
                // mostra errore se non passa il controllo stampa delle variazioni
                string err = "";
                // TestaSeOkPerStampaSuCDP must pass before the table is freed. The text it writes
                // into err is not shown; the user sees the localized VariationError title and body
                // instead.
                if (!device.Comanda.TestaSeOkPerStampaSuCDP(ref err))
                {
                    RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), device.ComandaManager.GetLocalizedString("VariationErrorBody"));
                    device.LastResumableState = "RENDER_MAIN";
                    device.State = "RENDER_MAIN";
                    device.ResetGuiRefreshPendingMode();
                    return;
                }
                // The manager here comes from the pool, while the error strings above come from
                // device.ComandaManager.
                Due_OrderManComandaManager manager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
                manager.FreeTable(device);
            }

            // FORCE_RENDER_MAIN is used instead of RENDER_MAIN. It is reached both after freeing
            // the table and when no order was open.
            device.State = "FORCE_RENDER_MAIN";
            device.LastResumableState = "FORCE_RENDER_MAIN";
            device.ResetGuiRefreshPendingMode();
        }
    }
}
