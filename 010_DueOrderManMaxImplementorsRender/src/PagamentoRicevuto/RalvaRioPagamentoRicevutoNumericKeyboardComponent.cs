/*
 * Workflow component for the numeric keyboard used to enter received money; it just passes its
 * configuration to the base.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Core.Payments;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevuto
{
    public sealed class RalvaRioPagamentoRicevutoNumericKeyboardComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioPagamentoRicevutoNumericKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {

        }
    }
}
