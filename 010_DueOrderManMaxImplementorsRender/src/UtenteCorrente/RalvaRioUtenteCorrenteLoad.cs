/*
 * Load step for the current-user area: runs the base step, renders the load message for the
 * incoming message and always returns true.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.UtenteCorrente
{
	public sealed class RalvaRioUtenteCorrenteLoad : RalvaRioUtenteCorrenteBase
	{
		#region Constructors
		public RalvaRioUtenteCorrenteLoad()
			: base()
		{
		}
		#endregion Constructors

		#region Overrides of RalvaRioUtenteCorrenteBase

		public override bool Execute( Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters )
		{
			base.Execute( device, msg, parameters );
			RenderLoadMessage( device, msg );
			return true;
		}
		#endregion Overrides of RalvaRioUtenteCorrenteBase
	}
}
