/*
 * Workflow component that only hands its commands configuration to the base class constructor and
 * adds no behaviour of its own.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.NonStampare
{
   public class RalvaRioNonStampareComponent :
      Due_OrderManWorkFlowComponent
   {
      public RalvaRioNonStampareComponent(
         Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
         : base(commandsConfig)
      {
      }
   }
}
