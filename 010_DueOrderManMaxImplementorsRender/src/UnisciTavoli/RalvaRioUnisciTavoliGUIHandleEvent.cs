/*
 * Handles the merge-tables screen's input, along two paths. A list-closing event (one carrying
 * "listName") either picks a room from the "lslb" list or a table from a room's table list. The
 * slot it fills, 1 or 2, follows the selection button last touched. Any other event is a key
 * press. The selection buttons open the lists by moving to the waiting state. OK merges the two
 * stored tables through the order manager and leads to the main screen or back to options. A
 * Due_OrderManException shows a message box and keeps the selections on the input screen. Every
 * branch returns true except the -1 and default cases, which return what Display's helpers return.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using log4net;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.UnisciTavoli
{
    public sealed class RalvaRioUnisciTavoliGUIHandleEvent : RalvaRioUnisciTavoliGUIBase
    {
        private readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioUnisciTavoliGUIHandleEvent));

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Only list-closing events carry a list name. With none, control falls through to the
            // key-code switch below.
            string listName = parameters.SafeGet("listName", string.Empty);
            if (listName.HasContent())
            {
                LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters);

                // A list closed with an error changes nothing.
                if (closeReason == LIST_CLOSING_REASONS.ELB_CloseWithError)
                {
                    return true;
                }

                // A missing index defaults to -1, and any negative index means nothing was chosen.
                int index = parameters.SafeGet("index", -1);

                if (index < 0)
                {
                    return true;
                }

                // "lslb" is the list name the Show step attaches to both selection buttons, so
                // this branch picks a room. SetSala1/SetSala2 also clear that slot's table. State
                // is left unchanged here.
                if ("lslb" == listName)
                {
                    zennoLia.Sala s = RalvaRioSalaUtils.GetSalaByDeviceListIndex(device, index);
                    // If neither selection button was the last one touched, the chosen room is
                    // discarded.
                    if (device.LastTouchButtonPressed == BUTTON_1_KEY)
                    {
                        SetSala1(device,s);
                        device.ResetGuiRefreshPendingMode();
                    }
                    if (device.LastTouchButtonPressed == BUTTON_2_KEY)
                    {
                        SetSala2(device,s);
                        device.ResetGuiRefreshPendingMode();
                    }

                    return true;
                }
                // A list named by a room code is that room's table list. The index is resolved
                // inside the room stored for the slot, and an index with no table clears the whole
                // slot.
                if (RalvaRioSalaUtils.IsCodeSala(listName) )
                {
                    if (device.LastTouchButtonPressed == BUTTON_1_KEY)
                    {
                        SetTavolo1(index, device);
                        device.ResetGuiRefreshPendingMode();

                    }
                    if (device.LastTouchButtonPressed == BUTTON_2_KEY)
                    {
                        SetTavolo2(index, device);
                        device.ResetGuiRefreshPendingMode();
                    }

                    // After a table is picked, the screen is redrawn with the new description on
                    // its button.
                    device.State = "RENDER_UNISCI_TAVOLI_INPUT";

                    return true;
                }
            }

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters);
            switch (device.LastKeyCode)
            {
                case BUTTON_1_KEY:
                {
                    // LastResumableState points back at the input screen, so once the list action
                    // completes the screen can be resumed and redrawn.
                    device.LastResumableState = "RENDER_UNISCI_TAVOLI_INPUT";
                    device.State = "WAITING_ACTION_ON_UNISCI_TAVOLI_GUI";
                    return true;
                }

                case BUTTON_2_KEY:
                {
                    device.LastResumableState = "RENDER_UNISCI_TAVOLI_INPUT";
                    device.State = "WAITING_ACTION_ON_UNISCI_TAVOLI_GUI";
                    return true;
                }
                case BUTTON_OK_KEY:
                {
                    try
                    {
                        // The Show step draws the OK button only when both tables are set, so this
                        // key normally arrives with two non-null tables.
                        ComandaManager.MergeTables(device,GetTavolo1(device),GetTavolo2(device));
                        // The merge leaves the device's order and table in place when it can
                        // continue on them. Otherwise both are cleared and control returns to the
                        // options screen.
                        if (device.Comanda != null && device.Tavolo != null)
                        {
                            device.LastResumableState = "RENDER_MAIN";
                            device.State = "RENDER_MAIN";
                        }
                        else
                        {
                            device.Comanda = null;
                            device.Tavolo = null;
                            device.LastResumableState = "RENDER_OPZIONI_GUI";
                            device.State = "RENDER_OPZIONI_GUI";
                        }
                    }
                    catch (Due_OrderManException e)
                    {
                        // The error text comes from the exception, and both states go back to the
                        // input screen. The stored rooms and tables are not touched, so the user
                        // can retry.
                        Display.MessageBox( GetLocalizedString("ErrorTitle"), e.Message);
                        device.LastResumableState = "RENDER_UNISCI_TAVOLI_INPUT";
                        device.State = "RENDER_UNISCI_TAVOLI_INPUT";
                    }
                    return true;
                }
                case BUTTON_BACK_TO_OPZIONI_KEY:
                {

                    device.LastResumableState = "RENDER_OPZIONI_GUI";
                    device.State = "RENDER_OPZIONI_GUI";
                    return true;
                }
                case -1:
                {
                    // A key code of -1 goes to the unsupported-key handler, with the options
                    // screen as its fallback state.
                    return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, "RENDER_OPZIONI_GUI");
                }
                default:
                {
                    // Any other key code is passed to the double-click handler, whose result is
                    // returned.
                    return Display.HandleDoubleClick(device, device.LastKeyCode);
                }
            }
        }

    }
}
