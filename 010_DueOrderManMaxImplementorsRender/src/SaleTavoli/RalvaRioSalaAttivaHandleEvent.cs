/*
 * Two list event handlers, one for room selection and one for table selection. Each returns early
 * unless the event names its list and carries a non-negative index; that early result tells
 * whether its current selection is still empty. A user abort returns true and changes nothing. The
 * room handler stores the chosen room, clears the table and the order and forces a redraw. The
 * table handler hands off to the table utilities, which load the order and lock the table.
 */
using System.Collections;
using EldaTor;
using Due.OrderMan.Core;
using Due.Utils;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli
{
    public sealed class RalvaRioSalaAttivaHandleEvent : RalvaRioSaleTavoliBase
    {
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            var listName = parameters.SafeGet("listName", string.Empty);

            if (!listName.HasContent())
            {
                // An event without a list name returns true only when no room is selected.
                return device.Sala == null;
            }

            var listCloseReason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LIST_USER_ACTION);
            var listIndex = parameters.SafeGet("index", -1);

            if (listIndex < 0)
            {
                return device.Sala == null;
            }

            if (listName != LIST_NAME_SALE)
            {
                return device.Sala == null;
            }

            if (listCloseReason == LIST_CLOSING_REASONS.USER_LIST_ABORT)
            {
                return true;
            }

            // The index is 1-based: index 1 selects the first room, and an index out of range
            // leaves the room null.
            device.Sala = RalvaRioSalaUtils.GetSalaByDeviceListIndex(device, listIndex);
            device.Tavolo = null;
            device.Comanda = null;

            Display.ForceRendering(device, "SalaAttiva");
            Display.ForceRendering(device, "TavoloAttivo");
            Display.ForceRendering(device, "Comanda");

            // Start go to Grid for Sala
            if (SalaSelectorBinding == RalvaRioSalaSelectorBinding.TavoliGrid)
            {
                // With the grid binding, the device moves straight to graphic table selection and
                // resumes to the main view afterwards.
                device.State = Due_OrderManDeviceStates.RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI;
                device.LastResumableState = Due_OrderManDeviceStates.RENDER_MAIN;
            }

            return true;
        }
    }

    public sealed class RalvaRioTavoloAttivoHandleEvent : RalvaRioSaleTavoliBase
    {
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            var listName = parameters.SafeGet("listName", string.Empty);

            if (!listName.HasContent())
            {
                return device.Tavolo == null;
            }

            var listCloseReason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LIST_USER_ACTION);
            var listIndex = parameters.SafeGet("index", -1);

            if (listIndex < 0)
            {
                return device.Tavolo == null;
            }

            // Any list name in the room-code shape is accepted. The table is then taken by index
            // from the device's current room.
            if (!RalvaRioSalaUtils.IsCodeSala(listName))
            {
                return device.Tavolo == null;
            }

            if (listCloseReason == LIST_CLOSING_REASONS.USER_LIST_ABORT)
            {
                return true;
            }

            // The previous table is passed on so that clients are notified only when the table
            // actually changes.
            Tavolo old = device.Tavolo;
            device.Tavolo = RalvaRioTavoloUtils.GetTavoloByDeviceListIndex(device, listIndex);

            return RalvaRioTavoloUtils.GoToTavolo(device, this, old);
        }
    }
}
