/*
 * Lets the user replace the description of the selected order row. Show opens a message window,
 * runs the alphanumeric keyboard macro and starts an edit field filled with the row's current
 * text. HandleEvent takes the submitted key codes, strips the final character and passes the rest
 * to the comanda manager. Load only renders the load message.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaDescrizione
{
    using System.Collections;

    using Due.OrderMan.Core;
    using Due.OrderMan.Core.Entities;
    using Due.Sys;

    using log4net;

    public abstract class RalvaRioModificaRigaDescrizioneKeyboardBase : RalvaRioCommandBase
    {
        protected RalvaRioModificaRigaDescrizioneKeyboardBase()
        {
            // Nothing to do
        }
    }
    
    public sealed class RalvaRioModificaRigaDescrizioneKeyboardComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioModificaRigaDescrizioneKeyboardComponent(
            Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
    
    /// <summary>
    /// Handles the edited text for the selected row. The comanda manager is fetched once from the
    /// managers pool at construction.
    /// </summary>
    public class RalvaRioModificaRigaDescrizioneKeyboardHandleEvent : RalvaRioModificaRigaDescrizioneKeyboardBase
    {
        private Due_OrderManComandaManager _comandaManager; 

        public RalvaRioModificaRigaDescrizioneKeyboardHandleEvent()
        {
            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
        }

        #region Implementazione di Due_IMaxCommand

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Without an open order or a selected item there is nothing to edit, so the event is
            // reported as unhandled.
            if (device.Comanda == null)
            {
                return false;
            }

            if (device.ComandaSelectedItem == null)
            {
                return false;
            }

            // Only a RigaComanda can be edited; any other type of selected item returns false.
            zennoLia.RigaComanda rigaComanda = device.ComandaSelectedItem as zennoLia.RigaComanda;
            if (rigaComanda != null)
            {
                string keyCodes = MelviTro.GetKeyCodes(parameters);

                if (keyCodes != null)
                {
                    // The last character is dropped before use. For example, "Pasta" plus one
                    // final character becomes "Pasta", while a single character leaves the
                    // description unchanged.
                    if (keyCodes.Length > 1)
                    {
                        string keyCodesWithoutEnd = keyCodes.Substring(0, keyCodes.Length - 1);

                        _comandaManager.ChangePietanzaDescription(device, rigaComanda, keyCodesWithoutEnd);
                    }
                }
                
                // Returns true for a row even when no change was applied.
                return true;
            }

            return false;
        }

        #endregion
    }

    public sealed class RalvaRioModificaRigaDescrizioneKeyboardLoad : RalvaRioModificaRigaDescrizioneKeyboardBase
    {
        private static ILog _log =
            LogManager.GetLogger(typeof(RalvaRioModificaRigaDescrizioneKeyboardLoad));

        public RalvaRioModificaRigaDescrizioneKeyboardLoad()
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

    public sealed class RalvaRioModificaRigaDescrizioneKeyboardShow : RalvaRioModificaRigaDescrizioneKeyboardBase
    {
        private static ILog _log =
            LogManager.GetLogger(typeof(RalvaRioModificaRigaDescrizioneKeyboardShow));

        public RalvaRioModificaRigaDescrizioneKeyboardShow()
        {
            // Nothing to do
        }

        #region Implementazione di Due_IMaxCommandShow

        /// <summary>
        /// Returns false without drawing when rendering is disabled for the device.
        /// </summary>
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (device.RenderingEnabled == false)
            {
                return false;
            }

            // Resets the stored last-rendered total to empty before the edit window is drawn.
            Due.OrderMan.Max.Implementors.Rendering.ComandaTotale.RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);
            
            Display.MessageWindow(GetLocalizedString("Title"));
            
            // The keyboard layout is taken from the loader of the "AlphaNumericKeyboard" component
            // and replayed as a macro.
            Due_IOrderManCommand loader = OrderManManagerMax.Components["AlphaNumericKeyboard"].Loader;
            Channel.RunMacro(device, loader);
            
            Display.TouchEnable();
            // Touch input is enabled and pending keyboard input is flushed before editing starts.
            Display.flushkeyboard();

            int featureCodeWidth = 95;
            // Edit field at position 2,2 with width 95, starting from the selected item's current
            // text.
            Display.editstring(2, 2, featureCodeWidth, device.ComandaSelectedItemStr);

            return true;
        }
        #endregion
    }
}
