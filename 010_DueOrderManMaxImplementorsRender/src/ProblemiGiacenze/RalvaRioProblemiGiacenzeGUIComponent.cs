/*
 * Workflow component for the storage-problem screen; it only passes its command configuration to
 * the base component.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ProblemiGiacenze
{
    public class RalvaRioProblemiGiacenzeGUIComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioProblemiGiacenzeGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
