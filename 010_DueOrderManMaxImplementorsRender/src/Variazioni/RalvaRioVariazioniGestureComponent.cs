/*
 * Workflow component for the variation gesture screen that only passes its commands configuration
 * to the base component.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;

namespace Due.OrderMan.Max.Implementors.Rendering.Variazioni
{
    public class RalvaRioVariazioniGestureComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioVariazioniGestureComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
