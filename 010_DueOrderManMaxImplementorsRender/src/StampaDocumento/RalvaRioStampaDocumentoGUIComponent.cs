/*
 * Workflow component for the document-print screens; it only passes its command configuration to
 * the base class.
 */
using Due.OrderMan.Core;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.StampaDocumento {
	public class RalvaRioStampaDocumentoGUIComponent : Due_OrderManWorkFlowComponent {
		public RalvaRioStampaDocumentoGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig) {}
	}
}
