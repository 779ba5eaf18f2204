/*
 * Handles key presses on the preconto recovery screen. OK looks up the configured document type,
 * prints the recovered document and sends the device either to the main order view or to the
 * options screen; the back key goes to options. A Due_OrderManException is shown in a message box
 * and keeps the device on this screen, while other exceptions are not caught here.
 */
using System.Collections;
using System.Linq;
using log4net;
using Due.EasyPos.Documenti;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.RecuperoPreconto
{
    public sealed class RalvaRioRecuperoPrecontoGUIHandleEvent : RalvaRioRecuperoPrecontoGUIBase
    {
        private readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioRecuperoPrecontoGUIHandleEvent));

        /// <summary>
        /// Read from the settings on every access, not cached.
        /// </summary>
        private int DocumentTypeID
        {
            get { return GetAbsoluteSetting<int>("DocumentTypeID"); }
        }
        
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);

            if (device.LastKeyCode != -1)
            {
                switch (device.LastKeyCode)
                {
                    case BUTTON_OK_KEY:
                        try
                        {
                            // The first document type whose ID equals the configured
                            // DocumentTypeID is used; when none is found, the exception handled
                            // below is raised.
                            var documentType = DocumentsManager.DocumentTypes
                                .Where(t => t.ID == DocumentTypeID).FirstOrDefault();

                            if (documentType == null)
                            {
                                throw new Due_OrderManException(
                                    string.Format("Cannot print document. Unsupported document ID '{0}'", DocumentTypeID));
                            }

                            DocumentsManager.PrintRecoveredDocument(device, documentType);

                            // If both an order and a table are still set, the device returns to
                            // the main view; otherwise both are cleared so the options screen
                            // starts without a current table.
                            if (device.Comanda != null && device.Tavolo != null)
                            {
                                device.LastResumableState = Due_OrderManDeviceStates.RENDER_MAIN;
                                device.State = Due_OrderManDeviceStates.RENDER_MAIN;
                            }
                            else
                            {
                                device.Comanda = null;
                                device.Tavolo = null;
                                device.LastResumableState = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
                                device.State = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
                            }
                        }
                        catch (Due_OrderManException ex)
                        {
                            // The error is shown, and both states point back to this screen so
                            // that it is rendered again.
                            Display.MessageBox(GetLocalizedString("ErrorTitle"), ex.Message);
                            device.LastResumableState = Due_OrderManDeviceStates.RENDER_RECUPERO_PRECONTO;
                            device.State = Due_OrderManDeviceStates.RENDER_RECUPERO_PRECONTO;
                        }

                        return true;

                    case BUTTON_BACK_TO_OPZIONI_KEY:
                        device.LastResumableState = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
                        device.State = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
                        return true;

                    default:
                        break;
                }
            }
            else
            {
                // A missing key code (-1) goes to the unsupported-key handler with the options
                // screen as the fallback state.
                return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, Due_OrderManDeviceStates.RENDER_OPZIONI_GUI);
            }

            return Display.HandleDoubleClick(device, device.LastKeyCode);
        }
    }
}
