/*
 * Defines the workflow component for the advanced table-selection feature and passes its command
 * configuration to the shared base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoliAdvancedComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioTavoliAdvancedComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
