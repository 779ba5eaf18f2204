/*
 * Handles table selection by typing the table name on an alphanumeric keyboard, split into three
 * commands. The Show command records and runs the keyboard loader macro and starts string input on
 * the display. The Load command only renders the load message. The HandleEvent command reads the
 * typed key codes, drops the final code, and looks up a room and table by that name. It then
 * either enters the table through GoToTavolo or resets the device to its default room. Each
 * Execute calls base.Execute before doing its own work.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.Utils;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    /// <summary>
    /// Manages the "Tavolo By Alpha-numeric keyboard" ball event.
    /// </summary>
    public sealed class RalvaRioTavoloByAlphaNumericKeyboardHandleEvent : RalvaRioSaleTavoliAdvancedBase
    {
        public RalvaRioTavoloByAlphaNumericKeyboardHandleEvent()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            string keyCode = MelviTro.GetKeyCodes(parameters);
            // Accepts input of two or more codes, or a lone Clear key; any other single key, or no
            // key codes at all, falls through and returns false.
            if (keyCode != null && (keyCode.Length > 1 || (keyCode.Length == 1 && keyCode[0] == (char)KeyboardCode.Clear)))
            {
                // Drops the last key code, which ends the input. For example, codes "T5" plus the
                // final key give the name "T5". A lone Clear gives an empty name.
                string str = keyCode.Substring(0, keyCode.Length - 1);

                zennoLia.Sala sala = null;
                zennoLia.Tavolo tavolo = null;
                Due.OrderMan.Max.Implementors.Rendering.SaleTavoli.RalvaRioTavoloUtils.GetTavoloByName(device, DAL, str, out sala, out tavolo);
                if (sala != null && tavolo != null)
                {
                    // The previous table is passed to GoToTavolo together with the new selection,
                    // and GoToTavolo's result becomes this command's result.
                    zennoLia.Tavolo oldTavolo = device.Tavolo;
                    device.Sala = sala;
                    device.Tavolo = tavolo;
                    return(Due.OrderMan.Max.Implementors.Rendering.SaleTavoli.RalvaRioTavoloUtils.GoToTavolo(device, this, oldTavolo));
                }

                // Lookup failed: the device falls back to its default room with no table selected.
                device.Sala = device.SalaDefault;
                device.Tavolo = null;
                // Only real typed text raises the error box, so a lone Clear resets the selection
                // silently.
                if (keyCode.Length > 1)
                {
                    Display.MessageBox(GetLocalizedString("NoTableFoundErrorTitle"), GetLocalizedString("NoTableFoundErrorMessage") + str);
                }
                return(true);
            }

            return(false);
        }
    }

    /// <summary>
    /// Manages the "Tavolo By Alpha-numeric keyboard" ball event.
    /// </summary>
    public sealed class RalvaRioTavoloByAlphaNumericKeyboardLoad : RalvaRioSaleTavoliAdvancedBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioTavoloByAlphaNumericKeyboardLoad));

        public RalvaRioTavoloByAlphaNumericKeyboardLoad()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);
            return(true);
        }
    }

    /// <summary>
    /// Manages the "Tavolo By Alpha-numeric keyboard" ball event.
    /// </summary>
    public sealed class RalvaRioTavoloByAlphaNumericKeyboardShow : RalvaRioSaleTavoliAdvancedBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioTavoloByAlphaNumericKeyboardShow));

        public RalvaRioTavoloByAlphaNumericKeyboardShow()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // With rendering disabled, nothing is drawn and the event is reported as not handled.
            if (!device.RenderingEnabled)
                return(false);

            // Set the message status
            Display.MessageWindow(GetLocalizedString("Title"));

            // Force rendering the alpha numeric keyboard on the device's master monitor...
            Due_IOrderManCommand command = OrderManManagerMax.Components["AlphaNumericKeyboard"].Loader;
            // The keyboard must be drawn through the AlphaNumericKeyboard component's loader
            // before touch input is enabled below.
            Channel.RunMacro(device, command);

            // Force the input of the table name...
            Display.TouchEnable();
            // The keyboard buffer is flushed so leftover keystrokes do not become part of the
            // table name.
            Display.flushkeyboard();
            // Execute returns right after starting string input; the typed text is received later,
            // not inside this method.
            Display.getstring(2, 2, 22);	 
            // ...and receive the input

            return(true);
        }
    }
}
