/*
 * Draws the main screen when the device allows rendering. It replays the header and footer macros
 * recorded by the load command, but only when the SalaAttiva rendering engine needs a full GUI
 * refresh or they have never been drawn on this device. It then asks each main-screen component to
 * render its persistent touch part and enables touch. The return value tells whether any component
 * asked for a refresh.
 */
using System.Collections;
using System.Diagnostics;

using log4net;

using zennoLia;

using Due.Globalization;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.Main
{
    public sealed class RalvaRioMainShow : RalvaRioMainBase
    {
        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioMainShow));

        public RalvaRioMainShow()
        {    
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // With rendering disabled nothing is drawn and false is returned; the event handler
            // sets RenderingEnabled on its state-changing paths.
            if (!device.RenderingEnabled)
                return false;

            if (_log.IsDebugEnabled)
                Due_OrderManDeviceLogUtils.Debug(_log, device, "Starting rendering main...");
            
            bool mustRefresh = false;

            // Each main-screen render clears any pending received money left on the device.
            device.PropertyBag["PendingReceivedMoney"] = null;

            // The SalaAttiva engine is the probe used to decide whether the device needs a full
            // GUI redraw.
            Due_OrderManWorkFlowComponent component = OrderManManagerMax.Components["SalaAttiva"];
            Due_IOrderManCommand renderingEngine = component.RenderingEngine;

            // Any non-null value counts; the entry is set to 1 the first time the headings are
            // drawn.
            bool atLeastOnce = device.PropertyBag["RenderedHeadingsAtLeastOnce"] != null;

            //render only headings
            if ((device.IsRefreshNeededForGui(renderingEngine) && !device.IsOnlyTouchDefinitionNeededForGui(renderingEngine)) || !atLeastOnce)
            {
                //Rendering header
                RenderHeader(device);

                //Rendering footer
                RenderFooter(device);

                device.ResetGuiRefreshPendingMode();

                device.PropertyBag["RenderedHeadingsAtLeastOnce"] = 1;
            }

            /////////////////////////////
            //INIT INFO
            Display.RenderTouchPersistentComponent(device, "SalaAttiva", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "TavoloAttivo", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "TavoliAdvanced", parameters, null, ref mustRefresh);

            // TurnoPietanza renders only with turns on, and TurnoAttivo only when the automatic
            // dish turn is also off, matching the event handler.
            if (UseTurni)
            {
                if (!UseTurnoDefaultPietanze)
                {
                    Display.RenderTouchPersistentComponent(device, "TurnoAttivo", parameters, null, ref mustRefresh);
                }
                Display.RenderTouchPersistentComponent(device, "TurnoPietanza", parameters, null, ref mustRefresh);
            }

            Display.RenderTouchPersistentComponent(device, "CategoriePietanze", parameters, null, ref mustRefresh);
                    
            Display.RenderTouchPersistentComponent(device, "RemoveComandaItemButton", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "NonStampare", parameters, null, ref mustRefresh);

            Display.RenderTouchPersistentComponent(device, "VariazioniAggiunte", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "VariazioniDiminuzioni", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "VariazioniGesture", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "ModificaRigaPietanza", parameters, null, ref mustRefresh);

            Display.RenderTouchPersistentComponent(device, "ComandaScrollBar", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "ComandaToolBar", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "Comanda", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "ComandaTotale", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "ClienteComanda", parameters, null, ref mustRefresh);
            Display.RenderTouchPersistentComponent(device, "UtenteCorrente", parameters, null, ref mustRefresh);

            // Touch is enabled only after every component has defined its touch areas.
            Display.TouchEnable();

            if (_log.IsDebugEnabled)
                Due_OrderManDeviceLogUtils.Debug(_log, device, "Main rendering completed...");

            // True when any component set mustRefresh while rendering.
            return mustRefresh;
        }

        /// <summary>
        /// Renders the header.
        /// </summary>
        /// <param name="device">The device.</param>
        private void RenderHeader(Due_OrderManDevice device)
        {
            // Replays the header macro that the load command recorded into the shared static
            // holder.
            Channel.RunMacro(device, _renderHeaderMacro);
            device.ResetGuiRefreshPendingMode();

            device.PropertyBag["RenderedHeadingsAtLeastOnce"] = 1;
        }

        /// <summary>
        /// Renders the footer.
        /// </summary>
        /// <param name="device">The device.</param>
        private void RenderFooter(Due_OrderManDevice device)
        {
            // The footer is skipped unless the device has a room, a table and an order; the header
            // has no such check.
            if (device == null ||
                device.Sala == null ||
                device.Tavolo == null ||
                device.Comanda == null)
                return;
            Channel.RunMacro(device, _renderFooterMacro);
        }
    }
}
