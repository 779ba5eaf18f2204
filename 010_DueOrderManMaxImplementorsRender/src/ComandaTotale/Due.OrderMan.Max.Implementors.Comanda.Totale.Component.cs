/*
 * Workflow component for the order total that passes its configuration to the base and adds
 * nothing.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaTotale
{
    using Due.OrderMan.Core;
    using Due.OrderMan.Max.Implementors.Rendering.Comanda;

    public class RalvaRioComandaTotaleComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioComandaTotaleComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
