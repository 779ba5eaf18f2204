/*
 * Helpers for the current table: lookups by list index, name or id, a room and table label,
 * per-group flags in the device property bag, and GoToTavolo. GoToTavolo expects device.Tavolo to
 * already hold the new table and receives the previous one. It then loads the order, locks the
 * table and sets the next device state. The DAL and the display driver are fetched from the
 * managers pool on first access and cached for the process.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using zennoLia;
using Due.OrderMan.Core;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli
{
    public static class RalvaRioTavoloUtils
    {
        #region DAL

        private static Due_OrderManDAL _lazyDAL;
        public static Due_OrderManDAL DAL
        {
            get
            {
                if (_lazyDAL == null)
                {
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
                }

                return _lazyDAL;
            }
        }
        #endregion

        #region Display

        private static RalvaRioDisplayDriver _lazyDisplay;
        public static RalvaRioDisplayDriver Display
        {
            get
            {
                if (_lazyDisplay == null)
                {
                    _lazyDisplay = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                }

                return _lazyDisplay;
            }
        }
        #endregion

        #region GetTavoloByDeviceListIndex

        /// <summary>
        /// An index of 0 or below returns null before the room is looked at; the lookup uses the
        /// device's current room.
        /// </summary>
        public static Tavolo GetTavoloByDeviceListIndex(Due_OrderManDevice device, int index)
        {
            if (index < 1)
            {
                return null;
            }

            Sala s = device.Sala;
            return GetTavoloByDeviceListIndex(s, index);
        }

        public static Tavolo GetTavoloByDeviceListIndex(Sala sala, int index)
        {
            if (sala == null)
            {
                return null;
            }

            int countedIndex = index;

            // An index larger than the room's table count returns null. Otherwise the index is
            // passed unchanged, boxed as an object, to the collection's Item accessor.
            if (sala.tavoli.Count() < countedIndex)
            {
                return null;
            }

            object itemIndex = countedIndex;
            return (Tavolo)sala.tavoli.Item(ref itemIndex);
        }

        #endregion

        #region GetSalaTavoloDescription

        /// <summary>
        /// Joins the room and table descriptions with ", ": room "A" and table "5" give "A, 5",
        /// plus '\r' when appendCR is set. With only one of them there is no separator and no '\r',
        /// and with neither the result is empty.
        /// </summary>
        public static string GetSalaTavoloDescription(Sala s, Tavolo t, bool appendCR)
        {
            var result = new StringBuilder();

            if (s != null)
            {
                result.Append(s.descrizione);
            }

            if (s != null && t != null)
            {
                result.Append(", ");
            }

            if (t != null)
            {
                result.Append(t.descrizione);
            }

            if (appendCR && s != null && t != null)
            {
                result.Append('\r');
            }

            return result.ToString();
        }
        #endregion

        #region GetAlreadyAskedCoperti

        public static bool GetAlreadyAskedCoperti(Due_OrderManDevice device, int raggruppamentoFamiglia)
        {
            // Flags are stored per group under keys such as "alreadyAskedCoperti_3" for group 3; a
            // missing key reads as false.
            string key = string.Format("alreadyAskedCoperti_{0}", raggruppamentoFamiglia);
            return device.PropertyBag.SafeGet(key, false);
        }
        #endregion

        #region SetAlreadyAskedCoperti

        public static void SetAlreadyAskedCoperti(Due_OrderManDevice device, bool state)
        {
            // The keys are copied first so that the bag is not changed while its key collection is
            // being enumerated, which collections such as Hashtable and Dictionary reject with an
            // exception. Only flags already present are updated; none are added.
            var keyList = new List<string>();
            foreach (string k in device.PropertyBag.Keys)
            {
                keyList.Add(k);
            }

            // Perform assignement apart
            keyList
                .Where(key => key.StartsWith("alreadyAskedCoperti_"))
                .ToList()
                .ForEach(key => { device.PropertyBag[key] = state; });
        }
        #endregion

        #region SetAlreadyAskedCoperti

        /// <summary>
        /// Sets the flag for one group, creating its key on first use.
        /// </summary>
        public static void SetAlreadyAskedCoperti(Due_OrderManDevice device, bool state, int raggruppamentoFamiglia)
        {
            string key = string.Format("alreadyAskedCoperti_{0}", raggruppamentoFamiglia);

            if (!device.PropertyBag.ContainsKey(key))
            {
                device.PropertyBag.Add(key, state);
            }
            else
            {
                device.PropertyBag[key] = state;
            }
        }

        #endregion

        #region GoToTavolo

        public static bool GoToTavolo(Due_OrderManDevice device, RalvaRioCommandBase callerCommand, Tavolo oldTavolo)
        {
            // Every existing per-group flag is cleared first, so each one reads false for the new
            // table.
            SetAlreadyAskedCoperti(device, false);

            // Totals
            RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);

            // Update current Tavolo
            if (device.Tavolo == null)
            {
                // Without a table there is no order: the order is cleared and redrawn, and no
                // locking or notification takes place.
                device.Comanda = null;

                // Forziamo il rendering della Comanda
                Display.ForceRendering(device, "Comanda");

                // Do not update current Comanda
                return true;
            }

            zennoLia.Comanda currentComanda = device.Comanda;

            device.Comanda = DAL.GetComanda(device.Tavolo);

            // Test vecchia/nuova comanda per verificare la necessità di blocco.
            if (currentComanda != device.Comanda && device.Comanda != null)
            {
                // A different, non-null order sets the locked main state; the check below can
                // still replace it.
                device.State = Due_OrderManDeviceStates.RENDER_LOCKED_MAIN;
            }

            // When the order's table is already locked, the device goes to the table-lock input
            // state and returns before locking or redrawing.
            if (DAL.IsTavoloBloccato(device.Comanda))
            {
                device.State = Due_OrderManDeviceStates.RENDER_BLOCCO_TAVOLO_INPUT;
                device.LastResumableState = Due_OrderManDeviceStates.RENDER_BLOCCO_TAVOLO_INPUT;
                // Non bisogna notificare i client dello stato di blocco del tavolo, per il fatto che il tavolo
                // è libero, gli stessi verrebbero depistati e probabilmente andrebbero in blocco se lo stato cambiasse.
                // Invece se esiste una comanda, ovvero il tavolo è stato occupato, si procede al blocco con la totale.
                return true;
            }

            // Otherwise the table is locked through the DAL, and clients are notified only when
            // the table differs from the old one passed in.
            DAL.BloccaTavolo(device.Comanda);

            if (oldTavolo != device.Tavolo)
            {
                DAL.NotifyClients();
            }

            // Forziamo il rendering della Comanda
            Display.ForceRendering(device, "Comanda");

            return true;
        }
        #endregion

        #region GetTavoloByName

        public static void GetTavoloByName(Due_OrderManDevice device, Due_OrderManDAL dal, string name,
            out Sala salaRet, out Tavolo tavoloRet)
        {
            // Both outputs start null and stay null when there is no room list or no table
            // description matches exactly; the first match in room order wins.
            salaRet = null;
            tavoloRet = null;

            Sala[] sale = DAL.GetSale(false);

            if (sale == null)
            {
                return;
            }

            foreach (Sala s in sale)
            {
                foreach (Tavolo t in s.tavoli)
                {
                    if (t.descrizione == name)
                    {
                        salaRet = s;
                        tavoloRet = t;
                        return;
                    }
                }
            }
        }
        #endregion

        #region GetTavoloById

        /// <summary>
        /// Extension on Sala: a linear scan by GetId(), returning null for a null room or when
        /// nothing matches.
        /// </summary>
        public static Tavolo GetTavoloById(this Sala sala, int tableId)
        {
            if (sala == null)
            {
                return null;
            }

            foreach (Tavolo t in sala.tavoli)
            {
                if (t.GetId() == tableId)
                {
                    return t;
                }
            }

            return null;
        }

        #endregion
    }
}
