/*
 * Workflow component for the table-split screen; it only passes its command configuration to the
 * base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.DividiTavoli
{
	public class RalvaRioDividiTavoliGUIComponent : Due_OrderManWorkFlowComponent
	{
		public RalvaRioDividiTavoliGUIComponent( Due_IOrderManWorkFlowComponentConfiguration commandsConfig )
			: base( commandsConfig )
		{
		}
	}
}
