/*
 * Workflow component that only forwards its commands configuration to the base class and adds no
 * behaviour.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaRigheComanda
{
   public class RalvaRioSpostaRigheComandaGUIComponent :
      Due_OrderManWorkFlowComponent
   {
      public RalvaRioSpostaRigheComandaGUIComponent(
         Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
         : base(commandsConfig)
      {
      }
   }
}
