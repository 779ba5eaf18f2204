/*
 * Workflow component for the edit-line screen; it only forwards its command configuration to the
 * base class.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public class RalvaRioModificaRigaPietanzaGUIComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioModificaRigaPietanzaGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {

        }
    }
}
