/*
 * Handles events on the sub-table toggle screen. List selections come first: the "lslb" list
 * stores a room and a room-coded list stores a table. The room or table is stored only when the
 * select button opened the list. Without a list name the single key code is dispatched. That
 * dispatch can toggle sub-tables through the data layer, go back to options or start a selection.
 * Every path reports the event as handled, except the outcomes of HandleUnsupportedKeyCode and
 * HandleDoubleClick.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using log4net;
using EldaTor;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.ToggleAttivazioneSottotavoli
{
    public sealed class RalvaRioToggleAttivazioneSottotavoliGUIHandleEvent : RalvaRioToggleAttivazioneSottotavoliGUIBase
    {
        public RalvaRioToggleAttivazioneSottotavoliGUIHandleEvent()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            string listName = Due_HashtableUtils.SafeGet(parameters, "listName", string.Empty);

            if (Due_StringUtils.HasContent(listName))
            {
                EldaTor.LIST_CLOSING_REASONS reason = MelviTro.GetCloseReason(parameters, EldaTor.LIST_CLOSING_REASONS.LIST_CLOSE_BY_USER);
                // A list closed by flushing the keyboard buffer changes nothing.
                if (reason == EldaTor.LIST_CLOSING_REASONS.LIST_CLOSE_BY_FLUSH_KEYBOARD_BUFFER) { return true; }

                int index = Due_HashtableUtils.SafeGet(parameters, "index", -1);
                // Index 0 is accepted here; only negative values, such as the -1 default, are
                // ignored.
                if (index < 0) { return true; }

                // "lslb" is the list bound to the select button drawn by the show command.
                if ("lslb" == listName)
                {
                    zennoLia.Sala s = RalvaRioSalaUtils.GetSalaByDeviceListIndex(device, index);

                    // The picked room is stored only if the select button opened the list; a
                    // refresh is then requested again.
                    if (device.LastTouchButtonPressed == BUTTON_SELECT_KEY)
                    {
                        SetSala(device, s);

                        device.ResetGuiRefreshPendingMode();
                    }

                    return true;
                }
                else if (RalvaRioSalaUtils.IsCodeSala(listName))
                {
                    if (device.LastTouchButtonPressed == BUTTON_SELECT_KEY)
                    {
                        // The index is resolved against the room stored earlier; see SetTavolo for
                        // the null case.
                        SetTavolo(index, device);

                        device.ResetGuiRefreshPendingMode();
                    }

                    // The input screen is requested after any table list event, whichever button
                    // was pressed.
                    device.State = Due_OrderManDeviceStates.RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT;

                    return true;
                }
            }

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters);
            switch (device.LastKeyCode)
            {
                case -1:
                    // A missing or unrecognised key code is passed on with the options GUI as
                    // fallback state.
                    return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, Due_OrderManDeviceStates.RENDER_OPZIONI_GUI);
                case BUTTON_SELECT_KEY:
                    // The input screen is stored as the state to resume after the selection wait.
                    device.LastResumableState = Due_OrderManDeviceStates.RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT;
                    device.State = Due_OrderManDeviceStates.WAITING_ACTION_ON_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_GUI;
                    return true;
                case BUTTON_OK_KEY:
                    try
                    {
                        // GetTavolo may be null when OK arrives before a table was picked; the
                        // data layer receives it as is.
                        DAL.ToggleAttivazioneSottotavoli(device, GetTavolo(device));

                        // After a toggle the current comanda and table are cleared and both the
                        // state and the resumable state become RENDER_MAIN.
                        device.Comanda = null;
                        device.Tavolo = null;

                        device.State = device.LastResumableState = Due_OrderManDeviceStates.RENDER_MAIN;

                        return true;
                    }
                    catch (Due_OrderManException ex)
                    {
                        // Only Due_OrderManException is caught here: its message is shown and the
                        // screen stays on input. Other exception types propagate.
                        Display.MessageBox(GetLocalizedString("Error"), ex.Message);

                        device.State = device.LastResumableState = Due_OrderManDeviceStates.RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT;

                        return true;
                    }
                case BUTTON_BACK_TO_OPZIONI_KEY:
                    device.State = device.LastResumableState = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
                    return true;
                default:
                    // Other key codes go to the double-click handler, and its result is returned.
                    return Display.HandleDoubleClick(device, device.LastKeyCode);
            }
        }
    }
}
