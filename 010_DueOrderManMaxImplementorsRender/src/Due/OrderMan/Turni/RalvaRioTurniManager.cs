using System.Collections.Generic;
using Due.Sys;

namespace Due.OrderMan.Turni
{
	/// <summary>
	/// The rounds (courses) a dish can be sent in: index 0 is the fast dish, 1..RoundsCount the rounds.
	/// </summary>
	public sealed class RalvaRioTurniManager : Due_BaseManager
	{
		private List<RalvaRioTurno> _lazyTurni;

		public int RoundsCount
		{
			get
			{
				return GetSimpleSetting("RoundsCount", 5);
			}
		}

		public List<RalvaRioTurno> Turni
		{
			get
			{
				if (_lazyTurni == null)
				{
					List<RalvaRioTurno> turni = new List<RalvaRioTurno>();
					turni.Add(new RalvaRioTurno(0, GetLocalizedString("FastDish"), GetLocalizedString("FastDishShort")));
					for (int i = 1; i <= RoundsCount; i++)
					{
						turni.Add(new RalvaRioTurno(i, GetLocalizedString("Round") + " " + i, GetLocalizedString("RoundShort") + i));
					}
					_lazyTurni = turni;
				}
				return _lazyTurni;
			}
		}
	}
}
