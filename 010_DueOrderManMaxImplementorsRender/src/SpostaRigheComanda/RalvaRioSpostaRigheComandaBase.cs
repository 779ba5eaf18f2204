/*
 * Gives the SpostaRigheComanda commands a lazily fetched sub-orders manager.
 */
using Due.Sys;
using Due.OrderMan.Core;
using Due.OrderMan.Core.SpostaRigheComanda;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaRigheComanda
{
   public abstract class RalvaRioSpostaRigheComandaBase:
      RalvaRioCommandBase
   {
      /// <summary>
      /// The field is static, so the manager fetched from the pool on first use is shared by every
      /// instance of every subclass.
      /// </summary>
      private static Due_OrderManSubOrdersManager _lazySpostaRigheComandaManager;
      public Due_OrderManSubOrdersManager SpostaRigheComandaManager
      {
         get
         {
            if ( object.ReferenceEquals (_lazySpostaRigheComandaManager, 
                                         null) 
               )
            {
               _lazySpostaRigheComandaManager = 
                  Due_ManagersPool.GetManager<Due_OrderManSpostaRigheComandaManager>();
            }
            return _lazySpostaRigheComandaManager;
         }
      }
   }
}
