/*
 * Holds the key codes shared by the storage-problem screen's show step and event step.
 */
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.ProblemiGiacenze
{
    public abstract class RalvaRioProblemiGiacenzeGUIBase : RalvaRioComandaBase
    {
        protected const int BUTTON_PROCEDI_KEY = 128;
        protected const int BUTTON_BACK_TO_COMANDA_KEY = 133;
    }
}
