/*
 * Two workflow components, one for the active table and one for the active room; each only passes
 * its command configuration to the base component.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli
{
    public sealed class RalvaRioTavoloAttivoComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioTavoloAttivoComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }

    public sealed class RalvaRioSalaAttivaComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioSalaAttivaComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
