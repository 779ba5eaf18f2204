namespace Peldelin.OrderMan.Max.Implementors.Rendering.ComandaToolBar
{
    using EldaTor;
    using Peldelin.EasyPos.PrinterServer;
    using Peldelin.OrderMan.Core;
    using Peldelin.OrderMan.Core.Entities;
    using Peldelin.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver;
    using Peldelin.OrderMan.Max.Implementors.Rendering.MenuCard;
    using Peldelin.OrderMan.Max.Implementors.Rendering.SaleTavoli;
    using Peldelin.OrderMan.Max.Implementors.Rendering.StampaDocumento;
    using Peldelin.OrderMan.Turni;
    using Peldelin.Sys;
    using Peldelin.Utils;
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

        private static Peldelin_PrinterServerMessagesSpooler _lazyServerMessagesSpooler;

        private TimeSpan? _lazySynchMinWait;
        private TimeSpan? _lazySynchMaxWait;

        #endregion

        #region Properties

        protected Peldelin_PrinterServerMessagesSpooler ServerMessagesSpooler
        {
            get
            {
                if (_lazyServerMessagesSpooler == null)
                {
                    _lazyServerMessagesSpooler = Peldelin.Sys.Peldelin_ManagersPool.GetManager<Peldelin_PrinterServerMessagesSpooler>();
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
                    _lazySynchMinWait = TimeSpan.FromMilliseconds(Peldelin.Utils.Peldelin_MathUtils.ToInt32NotNullable(GetAbsoluteSetting("SynchMinWait"), 0));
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
                    _lazySynchMaxWait = TimeSpan.FromMilliseconds(Peldelin.Utils.Peldelin_MathUtils.ToInt32NotNullable(GetAbsoluteSetting("SynchMaxWait"), 5000));
                }
                return _lazySynchMaxWait.Value;
            }
        }

        #endregion

        #region Instance



        #endregion

        #region IOrderManCommand members

        /// <see cref="Peldelin.OrderMan.Core.Peldelin_IOrderManCommand.Execute"/>
        public override bool Execute(Peldelin_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            TOUCH_TYPES type = MelviTro.GetTouchType(parameters, TOUCH_TYPES.TOUCH_TYPE_RELEASED);

            if (ShowGoToPrintDocumentWindowToolButton && device.LastKeyCode == BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_TOUCH_KEY)
            {
                try
                {
                    RalvaRioStampaDocumentoUtils.GoToStampaDocumento(device, this);
                }
                catch (Exception exc)
                {
                    Peldelin_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                }
                return true;
            }
            else if (ShowImmediatePrintDocument1ToolButton || Peldelin_HashtableUtils.SafeGet<bool>(parameters,"ShowImmediatePrintDocument1ToolButton",false))
            {
                if (ImmediatePrintDocument1ToolButtonIndex >= 0)
                {
                    if (device.LastKeyCode == BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_TOUCH_KEY)
                    {
                        try
                        {
                            RalvaRioStampaDocumentoUtils.GoToStampaDocumentoById(device, this, ImmediatePrintDocument1ToolButtonIndex.ToString());
                        }
                        catch (Exception exc)
                        {
                            Peldelin_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                            device.LastResumableState = Peldelin_OrderManDevice.FORCE_RENDER_MAIN;
                            device.State = Peldelin_OrderManDevice.FORCE_RENDER_MAIN;
                        }
                        return true;
                    }
                }
            }
            if (ShowPrintOrderToolButton && device.LastKeyCode == BUTTON_PRINT_ORDER_TOUCH_KEY)
            {
                try
                {
                    RalvaRioMenuCardCommandsProvider.StampaComanda(device, this);
                }
                catch (Exception exc)
                {
                    Peldelin_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                }
                return true;
            }
            else if (ShowChangePriceToolButton && device.LastKeyCode == BUTTON_CHANGE_PRICE_TOUCH_KEY)
            {
                try
                {
                    if (device.ComandaSelectedItem != null)
                    {
                        device.LastResumableState = Peldelin_OrderManDevice.RENDER_IMPORTO_RIGA_PIETANZA_INPUT_STATE;
                        device.State = Peldelin_OrderManDevice.RENDER_IMPORTO_RIGA_PIETANZA_INPUT_STATE;
                        device.PropertyBag[Peldelin_OrderManTerminal.REDIRECT_TO_MAIN_ON_RENDERING_ENGINE_RESULT] = Peldelin_OrderManTerminal.ONLY_FOR_REDIRECT_TO_MAIN;
                    }
                    else
                    {
                        device.State = Peldelin_OrderManDevice.FORCE_RENDER_MAIN;
                        device.LastResumableState = Peldelin_OrderManDevice.FORCE_RENDER_MAIN;
                        device.PropertyBag[Peldelin_OrderManTerminal.REDIRECT_TO_MAIN_ON_RENDERING_ENGINE_RESULT] = Peldelin_OrderManTerminal.ONLY_FOR_REDIRECT_TO_MAIN;
                    }
                }
                catch (Exception exc)
                {
                    Peldelin_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                }
                return true;
            }
            else if (ShowMoveRowsOnTableToolButton && device.LastKeyCode == BUTTON_MOVE_ROWS_ON_TABLE_TOUCH_KEY)
            {
                try
                {
                    device.LastResumableState = RalvaRioComandaMaster.RENDER_SPOSTA_RIGHE_COMANDA_INPUT_STATE;
                    device.State = RalvaRioComandaMaster.RENDER_SPOSTA_RIGHE_COMANDA_INPUT_STATE;
                    device.PropertyBag[Peldelin_OrderManTerminal.REDIRECT_TO_MAIN_ON_RENDERING_ENGINE_RESULT] = Peldelin_OrderManTerminal.ONLY_FOR_REDIRECT_TO_MAIN;
                }
                catch (Exception exc)
                {
                    Peldelin_OrderManDeviceLogUtils.Warn(_log, device, exc.Message);
                }
                return true;
            }
            #region FamilyGrouping
            if (UseFamilyGrouping)
            {
                String listName = Peldelin_HashtableUtils.SafeGet(parameters, LIST_NAME_KEY, string.Empty);
                if (listName == LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_ATTIVA)
                {

                    if (!listName.HasContent())
                    {
                        return device.TurnoAttivo < 0;
                    }
                    LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LIST_CLOSING_REASON_ITEM_TOUCHED);

                    int index = Peldelin_HashtableUtils.SafeGet(parameters, INDEX_KEY, -1);
                    
                    if (index <= 0)
                    {
                        return device.TurnoAttivo <= 0;
                    }

                    if (closeReason == LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NONE_TOUCHED)
                    {
                        return true; // Esco se non ho scelto niente in lista   
                    }

                    device.FamigliaComandaAttiva = index;
                    Display.ForceRendering(device, "ComandaToolBar");
                    return true;
                }

            }
            #endregion

            #region Marce

            if (UsaMarce)
            {
                String listName = Peldelin_HashtableUtils.SafeGet(parameters, LIST_NAME_KEY, string.Empty);

                if (listName == LIST_NAME_MARCE)
                {

                    if (!listName.HasContent())
                    {
                        return device.TurnoAttivo < 0;
                    }

                    LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LIST_CLOSING_REASON_ITEM_TOUCHED);

                    int index = Peldelin_HashtableUtils.SafeGet(parameters, INDEX_KEY, -1);

                    if (index <= 0)
                    {
                        return device.TurnoAttivo <= 0;
                    }

                    if (closeReason == LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NONE_TOUCHED)
                    {
                        return true; // Esco se non ho scelto niente in lista   
                    }

                    zennoLia.Tavolo t = Peldelin_ComandaUtils.GetTavolo(device.Comanda);
                    int salaId = Peldelin_ComandaUtils.GetSala(device.Comanda).id;
                    int tavoloId = t.id;
                    string ip = device.SerialNumber.ToString();
                    //Non conto il turno FISSO che è 0
                    index = index - 1;

                    int serverMsgTarget = 100;
                    string listNameTmp = null;
                    

                    if (parameters[LIST_NAME_KEY] != null)
                        listNameTmp = parameters[LIST_NAME_KEY] as string;

                    if (listNameTmp == LIST_NAME_MARCE)
                        serverMsgTarget = Convert.ToInt16(parameters[INDEX_KEY]) - 1;

                    short turnIndex = (short)serverMsgTarget;
                    kGestioneMarcia lastTurno = device.Tavolo.getTurnoIsStampato_ByTurnIndex(ref turnIndex);

                    if (lastTurno == kGestioneMarcia.MARCIA_STAMPATA)
                    {
                        bool hasPermission = SecurityManager.CheckUserPermission("PermessoPOS_RistampaMarcia", device.User.ID);
                        if (hasPermission)
                        {
                            ServerMessagesSpooler.SendMessageToServerWaitMessageProcessing(tavoloId, salaId, Peldelin_PrinterServerMessages.PRINT, string.Empty, string.Empty, string.Empty, index, ip, "", "", "", "", false, device.User.ID, SynchMinWait, SynchMaxWait);

                            var resultParams = new Hashtable();
                            resultParams.Add("touchType", TOUCH_TYPES.TOUCH_TYPE_RELEASED);
                            resultParams.Add("keyCode", 111);
                            resultParams.Add("wedelCount", 0);
                            resultParams.Add("serialNumber", device.SerialNumber);

                            device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";

                            device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";

                            var innerDriver = OrderManManagerMax.Components["Main"].RenderingEngine;
                            innerDriver.Execute(device, msg, parameters);
                        }
                        else
                        {
                            RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("PermissionErrorTitle"), device.ComandaManager.GetLocalizedString("PermissionErrorBody"));
                            device.LastResumableState = Peldelin_OrderManDevice.RENDER_MAIN_STATE;
                            device.State = Peldelin_OrderManDevice.RENDER_MAIN_STATE;
                            device.ResetGuiRefreshPendingMode();
                        }
                    }
                    else
                    {
                        ServerMessagesSpooler.SendMessageToServerWaitMessageProcessing(tavoloId, salaId, Peldelin_PrinterServerMessages.PRINT, string.Empty, string.Empty, string.Empty, index, ip, "", "", "", "", false, device.User.ID, SynchMinWait, SynchMaxWait);

                        var resultParams = new Hashtable();
                        resultParams.Add("touchType", TOUCH_TYPES.TOUCH_TYPE_RELEASED);
                        resultParams.Add("keyCode", 111);
                        resultParams.Add("wedelCount", 0);
                        resultParams.Add("serialNumber", device.SerialNumber);

                        device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";

                        device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";

                        var innerDriver = OrderManManagerMax.Components["Main"].RenderingEngine;
                        innerDriver.Execute(device, msg, parameters);
                        device.LastPrintOrderEndDate = DateTime.Now;
                    }

                    return true;
                }
            }

            #endregion


            if (ShowSubTables)
            {
                if (device.LastKeyCode >= BUTTON_SUBTABLE_BASE_TOUCH_KEY && device.LastKeyCode <= BUTTON_SUBTABLE_MAX_KEY)
                {
                    Tavolo oldTable = device.Tavolo;
                    string controlPrintCDP = "";
                    if (!device.Comanda.TestaSeOkPerStampaSuCDP(ref controlPrintCDP))
                    {
                        RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), device.ComandaManager.GetLocalizedString("VariationErrorBody"));
                        device.LastResumableState = Peldelin_OrderManDevice.RENDER_MAIN_STATE;
                        device.State = Peldelin_OrderManDevice.RENDER_MAIN_STATE;
                        device.ResetGuiRefreshPendingMode();
                        return false;
                    }
                    ComandaManager.PrintOrder(device, false);

                    var keysToTable = Peldelin_HashtableUtils.SafeGet<List<KeyValuePair<int, int>>>(device.PropertyBag, "mappedKeysToTableIds", null);
                    if (keysToTable == null || keysToTable.Count == 0)
                    {
                        return true;
                    }
                    var l = keysToTable.Where(kvp => kvp.Key == device.LastKeyCode).FirstOrDefault();
                    if (l.Key == 0 || l.Value == 0)
                    {
                        return true;
                    }
                    int salaId = l.Value;

                    device.Tavolo = RalvaRioTavoloUtils.GetTavoloById(device.Sala, salaId);
                    device.ResetGuiRefreshPendingMode();
                    RalvaRioComandaRenderingEngineDriver.ResetOrCreate(device);
                    Display.Blank(device);
                    device.RenderingEnabled = true;
                    return RalvaRioTavoloUtils.GoToTavolo(device, this, oldTable);
                }
            }
            return false;
        }

        bool OpenListFamiglie(Peldelin_OrderManDevice device, short keyCode)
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
