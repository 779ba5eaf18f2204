/*
 * Handles key presses on the storage-problem screen and sends the device back to the main order
 * view. The key code is read from the event parameters and stored on the device before any branch
 * runs.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Sys;

namespace Due.OrderMan.Max.Implementors.Rendering.ProblemiGiacenze
{
    public sealed class RalvaRioProblemiGiacenzeGUIHandleEvent : RalvaRioProblemiGiacenzeGUIBase
    {
        private readonly Due_OrderManComandaManager _comandaManager;

        public RalvaRioProblemiGiacenzeGUIHandleEvent() : base()
        {
            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);
            
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);

            if (device.LastKeyCode != -1)
            {
                switch (device.LastKeyCode)
                {
                    // This is the key the show step labels "Ignore": it prints the order through
                    // the shared order manager, then returns to the main view.
                    case BUTTON_PROCEDI_KEY:
                        _comandaManager.PrintOrder(device, false);
                        device.LastResumableState = Due_OrderManDeviceStates.RENDER_MAIN;
                        device.State = Due_OrderManDeviceStates.RENDER_MAIN;
                        return true;

                    // Returns to the main view without printing.
                    case BUTTON_BACK_TO_COMANDA_KEY:
                        device.LastResumableState = Due_OrderManDeviceStates.RENDER_MAIN;
                        device.State = Due_OrderManDeviceStates.RENDER_MAIN;
                        return true;

                    default:
                        break;
                }
            }
            else
            {
                // When the parameters carry no key code (-1), the unsupported-key handler runs
                // with the main view as the fallback state.
                return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, Due_OrderManDeviceStates.RENDER_MAIN);
            }

            // Any other key code falls through to the double-click handler.
            return Display.HandleDoubleClick(device, device.LastKeyCode);
        }
    }
}
