/*
 * Load step for the move-rows screen: it runs the base Execute, renders the load message and
 * returns true. The show step builds the list itself.
 */
using System.Collections;

using log4net;

using Due.Sys;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaRigheComanda
{
   public sealed class RalvaRioSpostaRigheComandaGUILoad :
      RalvaRioSpostaRigheComandaGUIBase 
   {
      public RalvaRioSpostaRigheComandaGUILoad ()
      {}
      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         base.Execute(device, msg, parameters);
         this.RenderLoadMessage (device, msg);
         return true;
      }
   }
}
