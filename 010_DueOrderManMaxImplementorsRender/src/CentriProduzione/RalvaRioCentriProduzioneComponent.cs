/*
 * Workflow component for the production-centre screens; it only passes its configuration to the
 * base class.
 */
using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.CentriProduzione
{
	public sealed class RalvaRioCentriProduzioneComponent : Due_OrderManWorkFlowComponent
	{
		public RalvaRioCentriProduzioneComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
			: base(commandsConfig)
		{
		}
	}
}
