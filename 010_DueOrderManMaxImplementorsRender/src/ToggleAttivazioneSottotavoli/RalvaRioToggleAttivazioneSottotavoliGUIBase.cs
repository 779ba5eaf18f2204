/*
 * Base for the sub-table toggle screens. It keeps the room and table picked on that screen in the
 * device property bag, under keys separate from device.Sala and device.Tavolo. The setters keep
 * one rule: changing the room always clears the table, and a table index that resolves to nothing
 * also clears the room.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using log4net;
using System.Data.Objects;

namespace Due.OrderMan.Max.Implementors.Rendering.ToggleAttivazioneSottotavoli
{
    public abstract class RalvaRioToggleAttivazioneSottotavoliGUIBase : RalvaRioComandaBase
    {
        /// <summary>
        /// Touch key codes shared by the show and handle-event commands of this screen.
        /// </summary>
        protected const int BUTTON_SELECT_KEY = 135;
        protected const int BUTTON_OK_KEY = 137;
        protected const int BUTTON_BACK_TO_OPZIONI_KEY = 138;

        /// <summary>
        /// Property bag keys; the picked room and table stay per device between events.
        /// </summary>
        private const string SALA_KEY = "ToggleAttivazioneSottotavoli_Sala";
        private const string TAVOLO_KEY = "ToggleAttivazioneSottotavoli_Tavolo";

        protected RalvaRioToggleAttivazioneSottotavoliGUIBase()
            : base()
        {
        }

        public static zennoLia.Tavolo GetTavolo(Due_OrderManDevice device)
        {
            return (zennoLia.Tavolo)device.PropertyBag[TAVOLO_KEY];
        }

        /// <summary>
        /// Resolves the index against the currently stored room. A null result clears the room too,
        /// which through SetSala clears the table again.
        /// </summary>
        public static void SetTavolo(int index, Due_OrderManDevice device)
        {
            zennoLia.Tavolo t = RalvaRioTavoloUtils.GetTavoloByDeviceListIndex(GetSala(device), index);
            SetTavolo(device, t);
            if (t == null) { SetSala(device, null); }
        }

        public static void SetTavolo(Due_OrderManDevice device, zennoLia.Tavolo t)
        {
            device.PropertyBag[TAVOLO_KEY] = t;
        }

        public static zennoLia.Sala GetSala(Due_OrderManDevice device)
        {
            return (zennoLia.Sala)device.PropertyBag[SALA_KEY];
        }

        /// <summary>
        /// Storing any room, including null, resets the table, so a table never stays paired with a
        /// different room.
        /// </summary>
        public static void SetSala(Due_OrderManDevice device, zennoLia.Sala s)
        {
            device.PropertyBag[SALA_KEY] = s;
            SetTavolo(device, null);
        }
    }
}
