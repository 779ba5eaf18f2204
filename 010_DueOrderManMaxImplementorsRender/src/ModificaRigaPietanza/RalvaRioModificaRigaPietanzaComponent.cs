/*
 * Workflow component for the edit-line button; it only forwards its command configuration to the
 * base class.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public class RalvaRioModificaRigaPietanzaComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioModificaRigaPietanzaComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {

        }
    }
}
