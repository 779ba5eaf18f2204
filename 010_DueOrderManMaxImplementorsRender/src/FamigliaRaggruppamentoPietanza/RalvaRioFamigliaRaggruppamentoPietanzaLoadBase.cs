using System;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.FamigliaRaggruppamentoPietanza {
    /// <summary>
    /// Classe di base per il load della lista delle famiglie del raggruppamento pietanza
    /// </summary>
    public abstract class RalvaRioFamigliaRaggruppamentoPietanzaLoadBase : RalvaRioFamigliaRaggruppamentoPietanzaBase {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioFamigliaRaggruppamentoPietanzaLoadBase() {
        }

        /// <summary>
        /// Carica la lista delle famiglie di raggruppamento
        /// </summary>
        protected virtual void LoadListFamiglieRaggruppamento() {
            Display.ListfileOpen(LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_PIETANZA);
            Display.SetListType(0, 0, 0, 0);
            //Intestazione della lista
            Display.PrintOEM(GetLocalizedString("Title") + '\r');
            Int32 groupCount = FamilyGroupCount;
            for (Int32 family = 1; family <= groupCount; family++) {
                Display.PrintOEM(GetLocalizedString("Famiglia") + family.ToString() + '\r');
            }
            Display.ListfileClose();
        }
    }
}
