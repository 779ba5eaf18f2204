/*
 * Constants shared by the NonStampare commands: the toggle button's key code, and the two icon
 * names that the load step registers and the show step draws.
 */
using log4net;

using zennoLia;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.NonStampare
{
   public abstract class RalvaRioNonStampareBase :
      RalvaRioComandaBase
   {
      protected const int BUTTON_NS_KEY = 112;
      protected const string BUTTON_NS_OFF_ICON = "nsof";
      protected const string BUTTON_NS_ON_ICON = "nson";
   }
}
