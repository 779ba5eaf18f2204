/*
 * Empty base for dish round show commands.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
    public abstract class RalvaRioTurnoPietanzaShowBase : RalvaRioTurnoPietanzaBase
    {
        public RalvaRioTurnoPietanzaShowBase()
        {
        }
    }
}
