/*
 * Workflow component for the order-move screens; it only passes its command configuration to the
 * base class.
 */
using Due.OrderMan.Core;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaComanda {

	public class RalvaRioSpostaComandaGUIComponent : Due_OrderManWorkFlowComponent {
		public RalvaRioSpostaComandaGUIComponent (Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig) {}
	}
}
