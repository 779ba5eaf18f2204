/*
 * Workflow component for the preconto recovery screen; it only passes its command configuration to
 * the base component.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.RecuperoPreconto
{
    public class RalvaRioRecuperoPrecontoGUIComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioRecuperoPrecontoGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
