/*
 * Assigns a round to the selected comanda row from a "trnp" list selection and stores it through
 * the data layer. It returns true when the row is updated or the list was flushed, and false
 * otherwise.
 */
using Due.OrderMan.Core;
using Due.Utils;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
    public sealed class RalvaRioTurnoPietanzaHandleEvent : RalvaRioTurnoPietanzaBase
    {
        public RalvaRioTurnoPietanzaHandleEvent()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            string listName = Due_HashtableUtils.SafeGet(parameters, "listName", string.Empty);

            if (!Due_StringUtils.HasContent(listName)) { return false; }
            if (listName != LIST_NAME_TURNI) { return false; }

            EldaTor.LIST_CLOSING_REASONS reason = MelviTro.GetCloseReason(parameters, EldaTor.LIST_CLOSING_REASONS.LIST_CLOSE_BY_USER);
            // A flush close counts as handled but changes nothing.
            if (reason == EldaTor.LIST_CLOSING_REASONS.LIST_CLOSE_BY_FLUSH_KEYBOARD_BUFFER) { return true; }
            
            int index = Due_HashtableUtils.SafeGet(parameters, "index", -1);
            // Zero or the missing value -1 is rejected, as is any other list.
            if (index <= 0) { return false; }

            // Only a RigaComanda selection gets a round; other selected items return false.
            if (device.ComandaSelectedItem != null && device.ComandaSelectedItem is zennoLia.RigaComanda)
            {
                zennoLia.RigaComanda riga = (zennoLia.RigaComanda)device.ComandaSelectedItem;
                
                // Index 2 gives turnoId 1; the clamp keeps the value between 0 and int.MaxValue.
                int turnoId = Due_MathUtils.Constraint(index - 1, 0, int.MaxValue);
                DAL.SetTurno(device, riga, turnoId);

                return true;
            }

            return false;
        }
    }
}
