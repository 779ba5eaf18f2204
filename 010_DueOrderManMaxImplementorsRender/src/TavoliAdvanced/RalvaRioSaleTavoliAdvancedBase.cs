/*
 * Base for the TavoliAdvanced commands, holding their button's touch key code and the list name
 * stored in LIST_TAVOLI_OCCUPATI.
 */
using log4net;

using zennoLia;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
   public abstract class RalvaRioSaleTavoliAdvancedBase :
      RalvaRioCommandBase
   {
      public const int TAVOLI_ADVANCED_BUTTON_KEY = 146;

      public const string LIST_TAVOLI_OCCUPATI = "ltoc";
   }
}
