/*
 * Handles a keyboard event during the customer search. The typed text, minus its final character,
 * becomes the search filter. The matching customers are stored on the device as its current
 * selection list, and a GUI refresh is then requested. The string constants name the states of
 * this search keyboard flow.
 */
using System.Collections;
using log4net;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.Utils;
namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
    public abstract class RalvaRioRicercaClientiKeyboardDeviceStates
    {
        public const string WAITING_RICERCA_CLIENTE_INPUT = "WAITING_RICERCA_CLIENTE_INPUT";
        public const string WAITING_17_FOR_RENDER_RICERCA_CLIENTE_SELECTION_LIST = "WAITING_17_FOR_RENDER_RICERCA_CLIENTE_SELECTION_LIST";
        public const string RENDER_RICERCA_CLIENTI = "RENDER_RICERCA_CLIENTI";
        public const string WAITING_CLIENTE_SELECTION_FROM_LIST = "WAITING_CLIENTE_SELECTION_FROM_LIST";
        public const string WAITING_CLIENTE_SELECTION_ERROR_CLOSE = "WAITING_CLIENTE_SELECTION_ERROR_CLOSE";
    }
    public class RalvaRioRicercaClientiKeyboardHandleEvent : RalvaRioRicercaClientiKeyboardBase
    {
        public override bool Execute(
            Due_OrderManDevice device
            , string msg
            , Hashtable parameters
            )
        {
            base.Execute(device, msg, parameters);

            if (device.Comanda == null) return true;

            // Only input of two or more characters is searched: a six-character entry gives a
            // five-character search string. A single character or null input leaves the filter and
            // the list untouched.
            var lastKeyCode = MelviTro.GetKeyCodes(parameters);
            if (lastKeyCode != null && lastKeyCode.Length > 1)
            {
                var searchString = lastKeyCode.Substring(0, lastKeyCode.Length - 1);
                var clienti = DAL.GetClientiBySearchString(searchString);

                Due_OrderManClientiUtils.SetCurrentClientiSearchFilter(device, searchString);
                Due_OrderManClientiUtils.SetCurrentClientiSelectionList(device, clienti);
                device.ResetGuiRefreshPendingMode();
            }

            return true;
        }
    }
}
