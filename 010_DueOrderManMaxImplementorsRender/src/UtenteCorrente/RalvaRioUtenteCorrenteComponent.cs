/*
 * Workflow component for the current-user steps; it only passes its command configuration to the
 * base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.UtenteCorrente
{
	public class RalvaRioUtenteCorrenteComponent : Due_OrderManWorkFlowComponent
	{
		public RalvaRioUtenteCorrenteComponent( Due_IOrderManWorkFlowComponentConfiguration commandsConfig )
			: base( commandsConfig )
		{
		}
	}
}
