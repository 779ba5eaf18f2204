/*
 * Shared constants for the active round feature: touch key 101 and list name "trni".
 */
using Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoAttivo
{
    public abstract class RalvaRioTurnoAttivoBase : RalvaRioTurnoBase
    {
        public const int TURNI_BUTTON_KEY = 101;
        public const string LIST_NAME_TURNI = "trni";

        protected RalvaRioTurnoAttivoBase()
        {
        }
    }
}
