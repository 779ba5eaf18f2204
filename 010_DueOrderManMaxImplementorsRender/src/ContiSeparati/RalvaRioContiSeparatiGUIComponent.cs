/*
 * Holds the shared ITEMS_LIST name, which links the list the split-bill show command opens to its
 * handled events, and a workflow component that forwards its configuration to the base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ContiSeparati
{
    public abstract class RalvaRioContiSeparatiGUIBase : RalvaRioContiSeparatiBase
	{
        protected const string ITEMS_LIST = "lcsi";
    }

    public class RalvaRioContiSeparatiGUIComponent : Due_OrderManWorkFlowComponent
	{
		public RalvaRioContiSeparatiGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig) { }
	}
}
