/*
 * Shared load base for dish round commands. It writes list file "trnp" with a title row followed
 * by one row per round name.
 */
using Due.OrderMan.Turni;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
    public abstract class RalvaRioTurnoPietanzaLoadBase : RalvaRioTurnoPietanzaBase
    {
        public RalvaRioTurnoPietanzaLoadBase()
        {
        }

        /// <summary>
        /// Virtual so a subclass can write a different list; the rows are '\r'-terminated in
        /// TurniManager.Turni order.
        /// </summary>
        protected virtual void LoadListTurni()
        {
            Display.ListfileOpen(LIST_NAME_TURNI);
            
            Display.SetListType(0, 0, 0, 0);

            Display.PrintOEM(GetLocalizedString("Title") + '\r');

            foreach (Turni.RalvaRioTurno turno in TurniManager.Turni)
            {
                Display.PrintOEM(turno.Name + '\r');
            }

            Display.ListfileClose();
        }
    }
}
