/*
 * Defines the workflow component for the active round feature and passes its configuration to the
 * base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoAttivo
{
    public class RalvaRioTurnoAttivoComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioTurnoAttivoComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
