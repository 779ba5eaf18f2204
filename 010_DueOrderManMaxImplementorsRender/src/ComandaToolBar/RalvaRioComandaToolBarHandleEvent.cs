/*
 * Handles touch and list events for the order toolbar. Execute stores the touched key code on the
 * device and tries each enabled button, then the family-group and marcia lists, then the sub-table
 * keys. It returns true once one of them has handled the event and false when none applies.
 * Buttons mostly set device.State and device.LastResumableState together, often with the
 * RedirectToMain flag in device.PropertyBag. The marcia list sends a print request through the
 * shared printer-server spooler, waiting within the SynchMinWait and SynchMaxWait bounds, and then
 * hands a synthetic key release to the Main rendering engine.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaToolBar
{
    using EldaTor;
    using Due.EasyPos.PrinterServer;
    using Due.OrderMan.Core;
    using Due.OrderMan.Core.Entities;
    using Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver;
    using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
    using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
    using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;
    using Due.OrderMan.Turni;
    using Due.Sys;
    using Due.Utils;
    using zennoLia;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Linq;
    using Utilities2bit;

    public sealed class RalvaRioComandaToolBarHandleEvent : RalvaRioComandaToolBarBase
    {
        private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioComandaToolBarHandleEvent));

        #region LazyMembers

        /// <summary>
        /// Static, so the spooler taken from Due_ManagersPool on first use is shared by every
        /// instance of this handler.
        /// </summary>
        private static Due_PrinterServerMessagesSpooler _lazyServerMessagesSpooler;

        /// <summary>
        /// Per-instance caches for the wait bounds, where null means the setting has not been read
        /// yet. Once filled they are not read again, so this instance ignores later changes to the
        /// setting.
        /// </summary>
        private TimeSpan? _lazySynchMinWait;
        private TimeSpan? _lazySynchMaxWait;

        #endregion

        #region Properties

        protected Due_PrinterServerMessagesSpooler ServerMessagesSpooler
        {
            get
            {
                if (_lazyServerMessagesSpooler == null)
                {
                    _lazyServerMessagesSpooler = Due.Sys.Due_ManagersPool.GetManager<Due_PrinterServerMessagesSpooler>();
                }
                return _lazyServerMessagesSpooler;
            }
        }

        public TimeSpan SynchMinWait
        {
            get
            {
                if (_lazySynchMinWait == null)
                {
                    // Reads the SynchMinWait setting as milliseconds, with 0 as the fallback
                    // passed to the conversion. For example, a setting of 250 gives a 250 ms lower
                    // bound for the server wait.
                    _lazySynchMinWait = TimeSpan.FromMilliseconds(Due.Utils.Due_MathUtils.ToInt32NotNullable(GetAbsoluteSetting("SynchMinWait"), 0));
                }
                return _lazySynchMinWait.Value;
            }
        }

        public TimeSpan SynchMaxWait
        {
            get
            {
                if (_lazySynchMaxWait == null)
                {
                    // Built the same way as SynchMinWait but with a 5000 ms fallback, so without a
                    // setting the upper bound passed to the server wait is 5 s.
                    _lazySynchMaxWait = TimeSpan.FromMilliseconds(Due.Utils.Due_MathUtils.ToInt32NotNullable(GetAbsoluteSetting("SynchMaxWait"), 5000));
                }
                return _lazySynchMaxWait.Value;
            }
        }

        #endregion

        #region Instance



        #endregion

        #region IOrderManCommand members

        /// <see cref="Due.OrderMan.Core.Due_IOrderManCommand.Execute"/>
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            // LastKeyCode is stored on the device before any branch tests it, and it is -1 when
            // the parameters carry no key code.
            base.Execute(device, msg, parameters);

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            TOUCH_TYPES type = MelviTro.GetTouchType(parameters, TOUCH_TYPES.TOUCH_TYPE_RELEASED);

            // Button branches are tested before the list branches. A matching button returns true
            // even if its action threw, because failures are only logged as warnings.
            if (ShowGoToPrintDocumentWindowToolButton && device.LastKeyCode == BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_KEY)
            {
                try
                {
                    RalvaRioStampaDocumentoUtils.GoToStampaDocumento(device, this);
                }
                catch (Exception exc)
                {
                    Due_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                }
                return true;
            }
            else if (ShowImmediatePrintDocument1ToolButton || Due_HashtableUtils.SafeGet<bool>(parameters,"ShowImmediatePrintDocument1ToolButton",false))
            {
                if (ImmediatePrintDocument1ToolButtonIndex >= 0)
                {
                    if (device.LastKeyCode == BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_KEY)
                    {
                        try
                        {
                            // The configured document index is passed as a string id. If the call
                            // fails, the device is forced to re-render the main screen.
                            RalvaRioStampaDocumentoUtils.GoToStampaDocumentoById(device, this, ImmediatePrintDocument1ToolButtonIndex.ToString());
                        }
                        catch (Exception exc)
                        {
                            Due_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                            device.LastResumableState = Due_OrderManDeviceStates.FORCE_RENDER_MAIN;
                            device.State = Due_OrderManDeviceStates.FORCE_RENDER_MAIN;
                        }
                        return true;
                    }
                }
            }
            // This starts a new if chain, so it is reached both when the immediate-print button is
            // hidden and when it is shown but a different key was touched.
            if (ShowPrintOrderToolButton && device.LastKeyCode == BUTTON_PRINT_ORDER_KEY)
            {
                try
                {
                    RalvaRioMenuCardCommandsProvider.StampaComanda(device, this);
                }
                catch (Exception exc)
                {
                    Due_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                }
                return true;
            }
            else if (ShowChangePriceToolButton && device.LastKeyCode == BUTTON_CHANGE_PRICE_KEY)
            {
                try
                {
                    // Editing the price needs a selected order row; without one, the main screen
                    // is forced to redraw instead. RedirectToMain is set in both cases.
                    if (device.ComandaSelectedItem != null)
                    {
                        device.LastResumableState = Due_OrderManDeviceStates.RENDER_IMPORTO_RIGA_PIETANZA_INPUT;
                        device.State = Due_OrderManDeviceStates.RENDER_IMPORTO_RIGA_PIETANZA_INPUT;
                        device.PropertyBag["RedirectToMain"] = 1;
                    }
                    else
                    {
                        device.State = Due_OrderManDeviceStates.FORCE_RENDER_MAIN;
                        device.LastResumableState = Due_OrderManDeviceStates.FORCE_RENDER_MAIN;
                        device.PropertyBag["RedirectToMain"] = 1;
                    }
                }
                catch (Exception exc)
                {
                    Due_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                }
                return true;
            }
            else if (ShowMoveRowsOnTableToolButton && device.LastKeyCode == BUTTON_MOVE_ROWS_ON_TABLE_KEY)
            {
                try
                {
                    device.LastResumableState = Due_OrderManDeviceStates.RENDER_SPOSTA_RIGHE_COMANDA_INPUT;
                    device.State = Due_OrderManDeviceStates.RENDER_SPOSTA_RIGHE_COMANDA_INPUT;
                    device.PropertyBag["RedirectToMain"] = 1;
                }
                catch (Exception exc)
                {
                    Due_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                }
                return true;
            }
            #region FamilyGrouping
            // In list events the list name tells which toolbar list was closed, and events for
            // other lists fall through to the next checks.
            if (UseFamilyGrouping)
            {
                String listName = Due_HashtableUtils.SafeGet(parameters, Due_OrderManCommonParams.LIST_NAME, string.Empty);
                if (listName == LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_ATTIVA)
                {

                    if (!listName.HasContent())
                    {
                        return device.TurnoAttivo < 0;
                    }
                    LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LIST_CLOSING_REASON_ITEM_TOUCHED);

                    // Row 0 of this list is its title line, as written by
                    // LoadListFamiglieRaggruppamento, so index i selects family group i directly.
                    // For example, touching the second family row gives index 2.
                    int index = Due_HashtableUtils.SafeGet(parameters, Due_OrderManCommonParams.INDEX, -1);
                    
                    if (index <= 0)
                    {
                        return device.TurnoAttivo <= 0;
                    }

                    if (closeReason == LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NONE_TOUCHED)
                    {
                        return true; // Esco se non ho scelto niente in lista   
                    }

                    // Stores the chosen group and redraws the ComandaToolBar component.
                    device.FamigliaComandaAttiva = index;
                    Display.ForceRendering(device, "ComandaToolBar");
                    return true;
                }

            }
            #endregion

            #region Marce

            // The marcia list is checked the same way as the family list up to the selection test,
            // and then the chosen marcia is printed through the printer server.
            if (UsaMarce)
            {
                String listName = Due_HashtableUtils.SafeGet(parameters, Due_OrderManCommonParams.LIST_NAME, string.Empty);

                if (listName == LIST_NAME_MARCE)
                {

                    if (!listName.HasContent())
                    {
                        return device.TurnoAttivo < 0;
                    }

                    LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LIST_CLOSING_REASON_ITEM_TOUCHED);

                    int index = Due_HashtableUtils.SafeGet(parameters, Due_OrderManCommonParams.INDEX, -1);

                    if (index <= 0)
                    {
                        return device.TurnoAttivo <= 0;
                    }

                    if (closeReason == LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NONE_TOUCHED)
                    {
                        return true; // Esco se non ho scelto niente in lista   
                    }

                    // Table id, room id and the device serial number go into the print request,
                    // with the serial number sent in the ip argument.
                    zennoLia.Tavolo t = Due_ComandaUtils.GetTavolo(device.Comanda);
                    int salaId = Due_ComandaUtils.GetSala(device.Comanda).id;
                    int tavoloId = t.id;
                    string ip = device.SerialNumber.ToString();
                    //Non conto il turno FISSO che è 0
                    index = index - 1;

                    // serverMsgTarget stays 100 only when the raw LIST_NAME parameter does not
                    // read back as the marcia list. Otherwise it is the touched row minus one,
                    // normally the same value as index. For example, touching row 3 gives 2 for
                    // both.
                    int serverMsgTarget = 100;
                    string listNameTmp = null;
                    

                    if (parameters[Due_OrderManCommonParams.LIST_NAME] != null)
                        listNameTmp = parameters[Due_OrderManCommonParams.LIST_NAME] as string;

                    if (listNameTmp == LIST_NAME_MARCE)
                        serverMsgTarget = Convert.ToInt16(parameters[Due_OrderManCommonParams.INDEX]) - 1;

                    short turnIndex = (short)serverMsgTarget;
                    // The turn index goes in by ref, and the result says whether that marcia was
                    // already printed. A reprint needs the PermessoPOS_RistampaMarcia permission
                    // for the current user.
                    kGestioneMarcia lastTurno = device.Tavolo.getTurnoIsStampato_ByTurnIndex(ref turnIndex);

                    if (lastTurno == kGestioneMarcia.MARCIA_STAMPATA)
                    {
                        bool hasPermission = SecurityManager.CheckUserPermission("PermessoPOS_RistampaMarcia", device.User.ID);
                        if (hasPermission)
                        {
                            // Sends PRINT for the chosen turn index and waits for the server to
                            // process it within the SynchMinWait and SynchMaxWait bounds before
                            // the screen changes.
                            ServerMessagesSpooler.SendMessageToServerWaitMessageProcessing(tavoloId, salaId, Due_PrinterServerMessages.PRINT, string.Empty, string.Empty, string.Empty, index, ip, "", "", "", "", false, device.User.ID, SynchMinWait, SynchMaxWait, true);

                            // After the state is switched to
                            // RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI, the Main component's
                            // rendering engine executes a synthetic released touch with key code
                            // 111 and wedelCount 0.
                            var resultParams = new Hashtable();
                            resultParams.Add("touchType", TOUCH_TYPES.TOUCH_TYPE_RELEASED);
                            resultParams.Add("keyCode", 111);
                            resultParams.Add("wedelCount", 0);
                            resultParams.Add("serialNumber", device.SerialNumber);

                            device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";

                            device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";

                            var innerDriver = OrderManManagerMax.Components["Main"].RenderingEngine;
                            innerDriver.Execute(device, msg, resultParams);
                        }
                        else
                        {
                            // Without the permission nothing is sent: a message box is shown and
                            // the device returns to the main screen.
                            RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("PermissionErrorTitle"), device.ComandaManager.GetLocalizedString("PermissionErrorBody"));
                            device.LastResumableState = Due_OrderManDeviceStates.RENDER_MAIN;
                            device.State = Due_OrderManDeviceStates.RENDER_MAIN;
                            device.ResetGuiRefreshPendingMode();
                        }
                    }
                    else
                    {
                        // On the first print of this marcia the request and hand-off match the
                        // reprint path, but only this path records LastPrintOrderEndDate.
                        ServerMessagesSpooler.SendMessageToServerWaitMessageProcessing(tavoloId, salaId, Due_PrinterServerMessages.PRINT, string.Empty, string.Empty, string.Empty, index, ip, "", "", "", "", false, device.User.ID, SynchMinWait, SynchMaxWait, true);

                        var resultParams = new Hashtable();
                        resultParams.Add("touchType", TOUCH_TYPES.TOUCH_TYPE_RELEASED);
                        resultParams.Add("keyCode", 111);
                        resultParams.Add("wedelCount", 0);
                        resultParams.Add("serialNumber", device.SerialNumber);

                        device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";

                        device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";

                        var innerDriver = OrderManManagerMax.Components["Main"].RenderingEngine;
                        innerDriver.Execute(device, msg, resultParams);
                        device.LastPrintOrderEndDate = DateTime.Now;
                    }

                    return true;
                }
            }

            #endregion


            // Sub-table keys print the current order and then switch the device to the table
            // mapped to the touched key.
            if (ShowSubTables)
            {
                if (device.LastKeyCode >= BUTTON_SUBTABLE_BASE_KEY && device.LastKeyCode <= BUTTON_SUBTABLE_MAX_KEY)
                {
                    Tavolo oldTable = device.Tavolo;
                    string controlPrintCDP = "";
                    // If the CDP check fails, nothing is printed and the table does not change. A
                    // message box is shown, the main screen is restored and the method returns
                    // false.
                    if (!device.Comanda.TestaSeOkPerStampaSuCDP(ref controlPrintCDP))
                    {
                        RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), device.ComandaManager.GetLocalizedString("VariationErrorBody"));
                        device.LastResumableState = Due_OrderManDeviceStates.RENDER_MAIN;
                        device.State = Due_OrderManDeviceStates.RENDER_MAIN;
                        device.ResetGuiRefreshPendingMode();
                        return false;
                    }
                    ComandaManager.PrintOrder(device, false);

                    // mappedKeysToTableIds pairs key codes with target ids. A missing or empty
                    // mapping returns true and leaves the device on the current table, after the
                    // order has already been printed.
                    var keysToTable = Due_HashtableUtils.SafeGet<List<KeyValuePair<int, int>>>(device.PropertyBag, "mappedKeysToTableIds", null);
                    if (keysToTable == null || keysToTable.Count == 0)
                    {
                        return true;
                    }
                    // FirstOrDefault on a KeyValuePair yields (0, 0) when no key matches, and the
                    // zero checks treat that as no target. For example, a key code with no entry
                    // keeps the current table.
                    var l = keysToTable.Where(kvp => kvp.Key == device.LastKeyCode).FirstOrDefault();
                    if (l.Key == 0 || l.Value == 0)
                    {
                        return true;
                    }
                    // salaId holds the mapped value, which is looked up as a table within
                    // device.Sala.
                    int salaId = l.Value;

                    // The new table is set before the rendering driver is reset and the display
                    // blanked. GoToTavolo receives the previous table, and its result becomes the
                    // return value.
                    device.Tavolo = RalvaRioTavoloUtils.GetTavoloById(device.Sala, salaId);
                    device.ResetGuiRefreshPendingMode();
                    RalvaRioComandaRenderingEngineDriver.ResetOrCreate(device);
                    Display.Blank(device);
                    device.RenderingEnabled = true;
                    return RalvaRioTavoloUtils.GoToTavolo(device, this, oldTable);
                }
            }
            // No button, list or sub-table key matched this event.
            return false;
        }

        /// <summary>
        /// Returns true only when device.FocusItem finds an item for keyCode, with 117 passed as
        /// its second argument.
        /// </summary>
        bool OpenListFamiglie(Due_OrderManDevice device, short keyCode)
        {
            bool found = device.FocusItem(keyCode, 117);
            if (!found)
            {
                return false;
            }
            return true;
        }
        #endregion

    }
}
