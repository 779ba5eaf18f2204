/*
 * Workflow component for the main screen; it adds nothing and passes its command configuration
 * straight to the base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.Main
{
    public sealed class RalvaRioMainComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioMainComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {

        }
    }
}
