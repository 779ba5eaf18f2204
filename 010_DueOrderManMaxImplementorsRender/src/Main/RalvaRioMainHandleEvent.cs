/*
 * Handles a touch or key on the main screen. Key 155 is first offered to the ComandaToolBar
 * component. Key 109 moves the device to the options GUI. Any other outcome passes the event to
 * each main-screen component in turn, and any of them may set mustRefresh, which is returned.
 */
using System.Collections;

using log4net;

using zennoLia;

using Due.Globalization;
using Due.Utils;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.Main
{
    public sealed class RalvaRioMainHandleEvent : RalvaRioMainBase
    {
        public RalvaRioMainHandleEvent()
        {            
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // -1 is the fallback when the parameters hold no single key code; it matches neither
            // special key and goes on to the components.
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);

            // 155 is the code of the second touch area the load command places in the footer,
            // beside the options button.
            if (device.LastKeyCode == 155)
            {
                Due_OrderManWorkFlowComponent comandaToolBarComponent = OrderManManagerMax.Components["ComandaToolBar"];
                // Set in the shared table before the call so the toolbar can read it. If the
                // toolbar declines, the flag stays set for the component calls below.
                parameters["ShowImmediatePrintDocument1ToolButton"] = true;
                if (comandaToolBarComponent.HandleFeedback(device, string.Empty, parameters))
                {
                    device.RenderingEnabled = true;
                    return true;
                }
            }            

            // Both the current and the resumable state become the options GUI, so a later resume
            // also returns there.
            if (device.LastKeyCode == BUTTON_OPTIONS_KEY)
            {
                device.State = "RENDER_OPZIONI_GUI";
                device.LastResumableState = "RENDER_OPZIONI_GUI";
                device.RenderingEnabled = true;
                return true;
            }

            bool mustRefresh = false;

            Display.HandleFeedback(device, "SalaAttiva", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "TavoloAttivo", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "TavoliAdvanced", parameters, null, ref mustRefresh);
            // Turn components are consulted only when turns are on, and TurnoAttivo is skipped
            // when the automatic dish turn is enabled; the show command applies the same two
            // tests.
            if (UseTurni)
            {
                if (!UseTurnoDefaultPietanze)
                {
                    Display.HandleFeedback(device, "TurnoAttivo", parameters, null, ref mustRefresh);
                }
                Display.HandleFeedback(device, "TurnoPietanza", parameters, null, ref mustRefresh);
            }
            Display.HandleFeedback(device, "CategoriePietanze", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "RemoveComandaItemButton", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "NonStampare", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "VariazioniAggiunte", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "VariazioniDiminuzioni", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "VariazioniGesture", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "ModificaRigaPietanza", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "ComandaScrollBar", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "ComandaToolBar", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "Comanda", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "ComandaTotale", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "ClienteComanda", parameters, null, ref mustRefresh);
            Display.HandleFeedback(device, "FamigliaRaggruppamentoPietanza", parameters, null, ref mustRefresh);

            return mustRefresh;
        }
    }
}
