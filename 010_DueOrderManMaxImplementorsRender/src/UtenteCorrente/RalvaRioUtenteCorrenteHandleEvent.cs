/*
 * Event step for the current-user area: it runs the base step and always reports the event
 * handled, with no key handling of its own.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.UtenteCorrente
{
	public sealed class RalvaRioUtenteCorrenteHandleEvent : RalvaRioUtenteCorrenteBase
	{
		#region Constructors
		public RalvaRioUtenteCorrenteHandleEvent()
			: base()
		{
		}
		#endregion Constructors

		#region Overrides of RalvaRioUtenteCorrenteBase

		public override bool Execute( Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters )
		{
			base.Execute( device, msg, parameters );

			return true;
		}
		#endregion Overrides of RalvaRioUtenteCorrenteBase
	}
}
