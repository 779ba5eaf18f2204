/*
 * Handles a selection from the occupied-tables list. The chosen row is mapped to a table cached in
 * the device property bag under "LastLCTO". The room and table are then resolved again from the
 * data layer by id, and control is handed to RalvaRioTavoloUtils.GoToTavolo with the previous
 * table. Events that are not a valid selection from that list return whether the device has no
 * table.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoliOccupatiHandleEvent : RalvaRioSaleTavoliAdvancedBase
    {
        public RalvaRioTavoliOccupatiHandleEvent()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            string listName = Due_HashtableUtils.SafeGet(parameters, "listName", string.Empty);

            // Any other list, or no list, yields true only when no table is selected.
            if (listName != LIST_TAVOLI_OCCUPATI) { return (device.Tavolo == null); }
            if (!Due_StringUtils.HasContent(listName)) { return (device.Tavolo == null); }

            EldaTor.LIST_CLOSING_REASONS reason = MelviTro.GetCloseReason(parameters, EldaTor.LIST_CLOSING_REASONS.LIST_CLOSE_BY_USER);

            int index = Due_HashtableUtils.SafeGet(parameters, "index", -1);
            // Index is 1-based into the cached list: index 3 reads availableTavoli[2]. Zero or
            // missing (-1) stops here.
            if (index <= 0) { return (device.Tavolo == null); }

            // Requires a List<Tavolo> stored beforehand under "LastLCTO"; an index past its end
            // throws ArgumentOutOfRangeException.
            List<zennoLia.Tavolo> availableTavoli = (List<zennoLia.Tavolo>)device.PropertyBag["LastLCTO"];
            zennoLia.Tavolo newTavolo = availableTavoli[index - 1];
            
            // Captured before device.Tavolo is overwritten, so GoToTavolo can compare the old and
            // new table.
            zennoLia.Tavolo oldTavolo = device.Tavolo;

            // The room is looked up by the cached table's idSala; a missing room throws instead of
            // leaving the device half updated.
            device.Sala = DAL.GetSale(false).Where(s => (s.id == newTavolo.idSala)).FirstOrDefault();

            if (device.Sala == null)
            {
                throw new Due_OrderManException("Cannot get a valid " + typeof(zennoLia.Sala) + " for ID=" + newTavolo.idSala);
            }

            // The device gets the room's own table instance with the same id, not the cached list
            // object.
            device.Tavolo = device.Sala.tavoli.Cast<zennoLia.Tavolo>().Where(t => (t.id == newTavolo.id)).FirstOrDefault();

            if (device.Tavolo == null)
            {
                throw new Due_OrderManException("Cannot get a valid " + typeof(zennoLia.Tavolo) + " for ID=" + newTavolo.id);
            }

            return RalvaRioTavoloUtils.GoToTavolo(device, this, oldTavolo);
        }
    }
}
