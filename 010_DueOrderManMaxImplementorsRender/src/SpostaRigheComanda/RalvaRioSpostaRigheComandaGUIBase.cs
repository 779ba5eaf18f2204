/*
 * Adds the list name that the show step opens, fills and displays.
 */
using Due.Sys;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaRigheComanda
{
   public abstract class RalvaRioSpostaRigheComandaGUIBase:
      RalvaRioSpostaRigheComandaBase
   {
      protected const string ITEMS_LIST = "lsrc";
   }
}
