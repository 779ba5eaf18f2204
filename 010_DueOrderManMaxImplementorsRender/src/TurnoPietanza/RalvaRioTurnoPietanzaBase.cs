/*
 * Shared constants for the dish round feature; the icon name and the list name are both "trnp".
 */
using Due.OrderMan.Core;
using Due.OrderMan.Turni;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
    public abstract class RalvaRioTurnoPietanzaBase : RalvaRioTurnoBase
    {
        public const int BUTTON_TP_KEY = 110;
        public const string BUTTON_TP_ICON = "trnp";
        public const string LIST_NAME_TURNI = "trnp";

        protected RalvaRioTurnoPietanzaBase()
        {
        }
    }
}
