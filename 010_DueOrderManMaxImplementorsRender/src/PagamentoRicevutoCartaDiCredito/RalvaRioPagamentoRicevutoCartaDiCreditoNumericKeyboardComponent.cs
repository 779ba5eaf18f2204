/*
 * Workflow component that only passes its commands configuration to the base class constructor and
 * adds nothing else.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevutoCartaDiCredito
{
   public sealed class RalvaRioPagamentoRicevutoCartaDiCreditoNumericKeyboardComponent :
      Due_OrderManWorkFlowComponent
   {
      public RalvaRioPagamentoRicevutoCartaDiCreditoNumericKeyboardComponent(
         Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
         : base(commandsConfig)
      {
      }
   }
}
