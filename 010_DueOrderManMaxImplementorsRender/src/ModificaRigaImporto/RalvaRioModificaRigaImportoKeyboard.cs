/*
 * Lets the user enter a new price for the selected order row. Show checks that a RigaComanda is
 * selected, opens a message window, runs the numeric keyboard macro that allows decimals and
 * negatives, and starts an empty input field 22 wide. HandleEvent sends the entered text without
 * its last character to the comanda manager and forces the order total to redraw. Load only
 * renders the load message.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaImporto
{
    using System.Collections;
    using System.Windows;

    using Due.OrderMan.Core;
    using Due.OrderMan.Core.Entities;
    using Due.Sys;

    using log4net;

    public abstract class RalvaRioModificaRigaImportoKeyboardBase : RalvaRioCommandBase
    {
        protected RalvaRioModificaRigaImportoKeyboardBase()
        {
            // Nothing to do
        }
    }

    public sealed class RalvaRioModificaRigaImportoKeyboardComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioModificaRigaImportoKeyboardComponent(
            Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }

    /// <summary>
    /// Applies the typed price. The comanda manager is taken from the managers pool at
    /// construction.
    /// </summary>
    public class RalvaRioModificaRigaImportoKeyboardHandleEvent : RalvaRioModificaRigaImportoKeyboardBase
    {
        private Due_OrderManComandaManager _comandaManager; 

        public RalvaRioModificaRigaImportoKeyboardHandleEvent()
        {
            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
        }

        #region Implementazione di Due_IMaxCommand

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (device.Comanda == null)
            {
                return false;
            }

            if (device.ComandaSelectedItem == null)
            {
                return false;
            }

            // A selection that is not a row returns false; a row returns true whether or not a
            // price was applied.
            zennoLia.RigaComanda rigaComanda = device.ComandaSelectedItem as zennoLia.RigaComanda;
            if (rigaComanda != null)
            {
                string keyCodes = MelviTro.GetKeyCodes(parameters);

                // Input of one character or less is ignored. For example, "12.50" plus one final
                // character becomes "12.50", which is passed on as text for ChangePietanzaPrice to
                // interpret.
                if (keyCodes != null && keyCodes.Length > 1)
                {
                    string keyCodesWithoutEnd = keyCodes.Substring(0, keyCodes.Length - 1);

                    _comandaManager.ChangePietanzaPrice(device, rigaComanda, keyCodesWithoutEnd);

                    // The total on the "ComandaTotale" component is redrawn only after a price
                    // change.
                    RalvaRioRenderingUtils.ForceRendering(device, "ComandaTotale");
                }
                
                return true;
            }

            return false;
        }
        #endregion
    }

    public sealed class RalvaRioModificaRigaImportoKeyboardLoad : RalvaRioModificaRigaImportoKeyboardBase
    {
        private static ILog _log =
            LogManager.GetLogger(typeof(RalvaRioModificaRigaImportoKeyboardLoad));

        public RalvaRioModificaRigaImportoKeyboardLoad()
        {
            // Nothing to do
        }

        #region Implementazione di Due_IMaxCommandLoader

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            return true;
        }
        #endregion
    }

    public sealed class RalvaRioModificaRigaImportoKeyboardShow : RalvaRioModificaRigaImportoKeyboardBase
    {
        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioModificaRigaImportoKeyboardShow));

        public RalvaRioModificaRigaImportoKeyboardShow()
        {
            // Nothing to do
        }

        #region Implementazione di Due_IMaxCommandShow

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (device.RenderingEnabled == false)
            {
                return false;
            }

            // With no row selected, the device goes back to RENDER_MAIN as both its current and
            // resumable state, rendering is re-enabled and false is returned.
            zennoLia.RigaComanda selectedRigaComanda = device.ComandaSelectedItem as zennoLia.RigaComanda;
            if (selectedRigaComanda == null)
            {
                //// Se l'item selezionato non è una riga comanda, torna a mostrare la comanda
                device.LastResumableState = "RENDER_MAIN";
                device.State = "RENDER_MAIN";
                device.RenderingEnabled = true;

                return false;
            }

            Display.MessageWindow(GetLocalizedString("Title"));
            Due.OrderMan.Max.Implementors.Rendering.ComandaTotale.RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);
            
            // The keyboard layout comes from the loader of the "NumericDecimalNegativeKeyboard"
            // component and is replayed as a macro.
            Due_IOrderManCommand loader = OrderManManagerMax.Components["NumericDecimalNegativeKeyboard"].Loader;
            Channel.RunMacro(device, loader);

            Display.TouchEnable();
            Display.flushkeyboard();

            // Unlike the description editor, this field starts empty: getstring at 2,2 with width
            // 22.
            int featureCodeWidth = 22;
            Display.getstring(2, 2, featureCodeWidth);

            return true;
        }
        #endregion
    }
}
