using Due.OrderMan.Core;
using log4net;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.FamigliaRaggruppamentoPietanza {
    ///<summary>
    /// Classe di base per i componenti del raggruppamento pietanza
    ///</summary>
    public class RalvaRioFamigliaRaggruppamentoPietanzaComponent : Due_OrderManWorkFlowComponent {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioFamigliaRaggruppamentoPietanzaComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig) {
        }
    }
}
