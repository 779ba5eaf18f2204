/*
 * Workflow component that only passes its commands configuration to the base class constructor and
 * adds no behaviour.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
   public sealed class RalvaRioTavoloByAlphaNumericKeyboardComponent :
      Due_OrderManWorkFlowComponent
   {
      public RalvaRioTavoloByAlphaNumericKeyboardComponent(
         Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
         : base(commandsConfig)
      {
      }
   }
}
