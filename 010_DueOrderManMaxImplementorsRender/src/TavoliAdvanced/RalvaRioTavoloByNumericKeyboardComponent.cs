/*
 * Defines the workflow component for choosing a table by numeric keyboard and passes its
 * configuration to the base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoloByNumericKeyboardComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioTavoloByNumericKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
