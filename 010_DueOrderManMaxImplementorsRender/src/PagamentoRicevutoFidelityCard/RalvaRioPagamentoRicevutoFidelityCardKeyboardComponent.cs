/*
 * Workflow component that only passes its commands configuration to the base class constructor and
 * adds nothing else.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevutoFidelityCard
{
   public sealed class RalvaRioPagamentoRicevutoFidelityCardKeyboardComponent:
      Due_OrderManWorkFlowComponent
   {
      public RalvaRioPagamentoRicevutoFidelityCardKeyboardComponent(
         Due_IOrderManWorkFlowComponentConfiguration commandsConfig) 
         : base(commandsConfig)
      {
      }
   }
}
