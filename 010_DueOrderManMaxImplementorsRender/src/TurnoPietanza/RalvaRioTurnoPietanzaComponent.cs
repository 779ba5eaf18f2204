/*
 * Defines the workflow component for the dish round feature and passes its configuration to the
 * base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
    public class RalvaRioTurnoPietanzaComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioTurnoPietanzaComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
