/*
 * Narrows the occupied-tables list to the device's current room: with no room set, no table is
 * selectable; otherwise a table qualifies when its room id matches.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
	public sealed class RalvaRioTavoliOccupatiInSalaShow : RalvaRioTavoliOccupatiShow
	{
		#region Protected members


		protected override bool IsSelectable(Tavolo t, Due_OrderManDevice device)
		{
			Sala currentSala = device.Sala;
			if (currentSala == null)
			{
				return false;
			}
			return (t.idSala == (device.Sala.id));
		}

		#endregion Protected members
	}
}
