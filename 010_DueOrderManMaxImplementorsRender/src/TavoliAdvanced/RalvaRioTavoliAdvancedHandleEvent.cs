/*
 * Routes input for the advanced table button. Execute stores the pressed key on the device. For
 * the advanced button it reads the gesture count and touch type, then either opens a list through
 * one of its show commands or moves the device into a keyboard or graphic selection state. Any
 * other key goes to the occupied-tables handler, and its result is returned. Changing state only
 * sets device fields; the screen for the new state is drawn by other commands.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoliAdvancedHandleEvent : RalvaRioSaleTavoliAdvancedBase
    {
        private readonly RalvaRioTavoliOccupatiShow _tavoliOccupatiShow;
        private readonly RalvaRioTavoliOccupatiInSalaShow _tavoliOccupatiInSalaShow;
        private readonly RalvaRioTavoliOccupatiHandleEvent _tavoliOccupatiHandleEvent;
        private readonly RalvaRioTavoloByNumericKeyboardShow _tavoloByNumericKeyboardShow;
        private readonly RalvaRioTavoloByNumericKeyboardHandleEvent _tavoloByNumericKeyboardHandleEvent;

        public RalvaRioTavoliAdvancedHandleEvent()
        {
            // Each sub-command is built once per handler instance and reused on every event.
            _tavoliOccupatiShow = new RalvaRioTavoliOccupatiShow();
            _tavoliOccupatiInSalaShow = new RalvaRioTavoliOccupatiInSalaShow();
            _tavoliOccupatiHandleEvent = new RalvaRioTavoliOccupatiHandleEvent();
            _tavoloByNumericKeyboardShow = new RalvaRioTavoloByNumericKeyboardShow();
            _tavoloByNumericKeyboardHandleEvent = new RalvaRioTavoloByNumericKeyboardHandleEvent();
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Stored on the device before branching, so later commands can read the key that
            // started this event.
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters);

            if (device.LastKeyCode == TAVOLI_ADVANCED_BUTTON_KEY)
            {
                short wedelCount = MelviTro.GetWedelCount(parameters);

                EldaTor.TOUCH_TYPES touchType = MelviTro.GetTouchType(parameters);

                // A count of 0 or 1 lets the touch type pick the target. Any other count, for
                // example 2 or a negative value, always shows the occupied-tables list.
                switch (wedelCount)
                {
                    case 0: case 1:
                        switch (touchType)
                        {
                            case EldaTor.TOUCH_TYPES.TT_SCROLL_KEYBOARD:
                                _tavoliOccupatiShow.Execute(device, msg, parameters);
                                break;
                            case EldaTor.TOUCH_TYPES.TT_NUMERIC_KEYBOARD:
                                // Keyboard and gesture selection return straight away and open no
                                // list here.
                                return GoToSelectTavoloByNumericKeyboard(device);
                            case EldaTor.TOUCH_TYPES.TT_GRAPHIC_GESTURE:
                                return GoToSelectTavoloByGraphicDektop(device);
                            default:
                                // Touch types not listed above fall back to the in-sala show
                                // command.
                                _tavoliOccupatiInSalaShow.Execute(device, msg, parameters);
                                break;
                        }
                        break;
                    default:
                        _tavoliOccupatiShow.Execute(device, msg, parameters);
                        break;
                }
            }
            else
            {
                // List selections and every other key arrive here, so the occupied-tables handler
                // decides the return value.
                return _tavoliOccupatiHandleEvent.Execute(device, msg, parameters);
            }

            // Reached only after a list was shown, so that path always reports the event as
            // handled.
            return true;
        }

        private bool GoToSelectTavoloByNumericKeyboard(Due_OrderManDevice device)
        {
            // Re-enables rendering and stores WAITING_ACTION_ON_MAIN as the resumable state before
            // switching to the keyboard selection GUI.
            device.RenderingEnabled = true;
            device.State = Due_OrderManDeviceStates.RENDER_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI;
            device.LastResumableState = Due_OrderManDeviceStates.WAITING_ACTION_ON_MAIN;

            return true;
        }

        private bool GoToSelectTavoloByGraphicDektop(Due_OrderManDevice device)
        {
            // Same steps as the keyboard variant, except the target state is the graphic selection
            // GUI.
            device.RenderingEnabled = true;
            device.State = Due_OrderManDeviceStates.RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI;
            device.LastResumableState = Due_OrderManDeviceStates.WAITING_ACTION_ON_MAIN;

            return true;
        }
    }
}
