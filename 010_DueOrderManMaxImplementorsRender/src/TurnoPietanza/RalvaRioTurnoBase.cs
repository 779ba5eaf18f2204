/*
 * Base for the TurnoPietanza steps. It adds a Turni manager taken from the manager pool on first
 * use; the cache field is static, so every instance of every subclass shares that one manager.
 */
using System.Windows;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.OrderMan.Turni;
using Due.Sys;
using Due.Utils;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
	public abstract class RalvaRioTurnoBase : RalvaRioComandaBase
	{
		#region Constructors
		protected RalvaRioTurnoBase()
		{
		}
		#endregion Constructors

		#region Properties
		private static RalvaRioTurniManager _lazyTurniManager;

		public RalvaRioTurniManager TurniManager
		{
			get
			{
				if ( _lazyTurniManager == null )
				{
					_lazyTurniManager = Due_ManagersPool.GetManager<RalvaRioTurniManager>();
				}
				return _lazyTurniManager;
			}
		}
		#endregion Properties
	}
}
