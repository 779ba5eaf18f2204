/*
 * Keeps the merge-tables screen's two picks, a first and a second room with a table in each, in
 * the device's PropertyBag under fixed "UnisciTavoli_*" keys, so every step of the screen (show,
 * event handling) reads the same state through these static accessors. Setting a room always
 * clears that slot's table. Setting a table by list index resolves it inside the slot's currently
 * stored room, and a failed lookup clears the room too. The button key constants are shared by the
 * Show step, which assigns them to buttons, and the HandleEvent step, which dispatches on them.
 */
using Due.EasyPos;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Sys;
using Due.Utils;
using zennoLia;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.UnisciTavoli
{
    public abstract class RalvaRioUnisciTavoliGUIBase : RalvaRioComandaBase
    {
        /// <summary>
        /// Key codes of the first and second selection buttons, the merge button and the
        /// back-to-options button.
        /// </summary>
        protected const int BUTTON_1_KEY = 135;
        protected const int BUTTON_2_KEY = 136;
        protected const int BUTTON_OK_KEY = 137;
        protected const int BUTTON_BACK_TO_OPZIONI_KEY = 138;

        #region properties accessors

        #region tavoli

        #region 2

        public static zennoLia.Tavolo GetTavolo2(Due_OrderManDevice device)
        {
            return (Tavolo)device.PropertyBag["UnisciTavoli_Tavolo_2"];
        }

        public static void SetTavolo2(int index, Due_OrderManDevice device)
        {
            // The index is resolved against the room already stored for slot 2, so the room must
            // be chosen before its table.
            Tavolo t = RalvaRioTavoloUtils.GetTavoloByDeviceListIndex(GetSala2(device), index);
            SetTavolo2(device, t);

            // A null lookup also drops the room, and SetSala2 then clears the table again, leaving
            // slot 2 fully empty.
            if (t == null)
            {
                SetSala2(device, null);
            }
        }

        #endregion 2

        #region 1

        public static zennoLia.Tavolo GetTavolo1(Due_OrderManDevice device)
        {
            return (Tavolo)device.PropertyBag["UnisciTavoli_Tavolo_1"];
        }

        #endregion 1

        #endregion tavoli

        #region sale

        #region 2

        public static zennoLia.Sala GetSala2(Due_OrderManDevice device)
        {
            return (Sala)device.PropertyBag["UnisciTavoli_Sala_2"];
        }

        #endregion 2

        #region 1

        public static zennoLia.Sala GetSala1(Due_OrderManDevice device)
        {
            return (Sala) device.PropertyBag["UnisciTavoli_Sala_1"];
        }

        #endregion 1

        #endregion sale

        #endregion properties accessors
        #region tavoli
        #region 2

        public static void SetTavolo2(Due_OrderManDevice device, Tavolo t)
        {
            device.PropertyBag["UnisciTavoli_Tavolo_2"] = t;
        }
        #endregion 2
        #region 1

        public static void SetTavolo1(int index, Due_OrderManDevice device)
        {
            // Same resolution as slot 2, against the room stored for slot 1.
            Tavolo t = RalvaRioTavoloUtils.GetTavoloByDeviceListIndex(GetSala1(device), index);
            SetTavolo1(device, t);

            if (t == null)
            {
                SetSala1(device, null);
            }
        }
        public static void SetTavolo1(Due_OrderManDevice device, Tavolo t)
        {
            device.PropertyBag["UnisciTavoli_Tavolo_1"] = t;
        }
        #endregion 1
        #endregion
        #region sale
        #region 2

        public static void SetSala2(Due_OrderManDevice device, Sala s)
        {
            device.PropertyBag["UnisciTavoli_Sala_2"] = s;
            // Changing the room discards the table, so a table from a different room is never left
            // paired with the new room.
            SetTavolo2(device, null);
        }
        #endregion 2
        #region 1

        public static void SetSala1(Due_OrderManDevice device, Sala s)
        {
            device.PropertyBag["UnisciTavoli_Sala_1"] = s;
            // Same rule as slot 2: a new room empties the table of slot 1.
            SetTavolo1(device,null);
        }
        #endregion 1
        #endregion
    }
}
