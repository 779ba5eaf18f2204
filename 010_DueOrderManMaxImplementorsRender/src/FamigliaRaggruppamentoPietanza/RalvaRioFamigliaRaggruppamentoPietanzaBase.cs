using System;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.Sys;

namespace Due.OrderMan.Max.Implementors.Rendering.FamigliaRaggruppamentoPietanza {
    /// <summary>
    /// Implementazione di <see cref="RalvaRioFamigliaRaggruppamentoPietanzaBase"/>
    /// </summary>
    public abstract class RalvaRioFamigliaRaggruppamentoPietanzaBase : RalvaRioComandaBase {
        /// <summary>
        /// Chiave del pulsante di selezione della famiglia del raggruppamento
        /// </summary>
        public const int BUTTON_FRP_KEY = 0xF7;                 //247
        /// <summary>
        /// Nome della lista delle famiglie del raggruppamento pietanza
        /// </summary>
        public const String LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_PIETANZA = "lfrp";
        /// <summary>
        /// Indica se utilizzare i gruppi di famiglia o meno
        /// </summary>
        public Boolean UseFamilyGrouping {
            get {
                return GetSimpleSetting("UseFamilyGrouping", false);
            }
        }

        /// <summary>
        /// Indica il numero di pulsanti famiglia per ogni gruppo
        /// </summary>
        public int FamilyGroupCount {
            get {
                return GetSimpleSetting("FamilyGroupCount", 1);
            }
        }
    }
}
