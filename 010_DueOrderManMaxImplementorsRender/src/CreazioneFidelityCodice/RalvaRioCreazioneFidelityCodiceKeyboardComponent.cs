using Due.OrderMan.Core;
using log4net;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.CreazioneFidelityCodice {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioCreazioneFidelityCodiceKeyboardComponent"/>
    ///</summary>
    public sealed class RalvaRioCreazioneFidelityCodiceKeyboardComponent : Due_OrderManWorkFlowComponent {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioCreazioneFidelityCodiceKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig) {
        }
    }
}
