/*
 * Event-handler command with only an empty constructor; all behaviour comes from its base classes.
 */
using Due.Sys;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.NonStampare
{
   public sealed class RalvaRioNonStampareHandleEvent:
      RalvaRioNonStampareBase
   {
      public RalvaRioNonStampareHandleEvent ()
      {

      }
   }
}
