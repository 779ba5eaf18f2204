/*
 * Workflow component for the merge-tables screen that only passes its commands configuration to
 * the base component.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.UnisciTavoli
{
    public class RalvaRioUnisciTavoliGUIComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioUnisciTavoliGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
