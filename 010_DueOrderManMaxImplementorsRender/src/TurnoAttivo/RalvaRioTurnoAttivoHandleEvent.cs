/*
 * Handles a selection from the rounds list. It stores the chosen row as the device's active round
 * and forces that widget to render again.
 */
using Due.OrderMan.Core;
using Due.Utils;
using EldaTor;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoAttivo
{
	public sealed class RalvaRioTurnoAttivoHandleEvent : RalvaRioTurnoAttivoBase
    {
		public RalvaRioTurnoAttivoHandleEvent()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            string listName = Due_HashtableUtils.SafeGet(parameters, "listName", string.Empty);

            // Return values differ by case: no list name gives TurnoAttivo < 0, a bad index or
            // another list gives TurnoAttivo <= 0.
            if (!Due_StringUtils.HasContent(listName)) { return (device.TurnoAttivo < 0); }

            LIST_CLOSING_REASONS reason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LIST_CLOSE_BY_USER);
            int index = Due_HashtableUtils.SafeGet(parameters, "index", -1);

            if (index <= 0) { return (device.TurnoAttivo <= 0); }

            if (listName != LIST_NAME_TURNI) { return (device.TurnoAttivo <= 0); }
            // The flush check runs only after the index and the list name have passed.
            if (reason == EldaTor.LIST_CLOSING_REASONS.LIST_CLOSE_BY_FLUSH_KEYBOARD_BUFFER) { return true; }

            // Index 1 becomes TurnoAttivo 0, which the show command uses as TurniManager.Turni[0].
            device.TurnoAttivo = index - 1;
            Display.ForceRendering(device, "TurnoAttivo");

            return true;
        }
    }
}
