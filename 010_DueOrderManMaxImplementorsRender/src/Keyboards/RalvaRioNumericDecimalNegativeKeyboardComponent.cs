using Due.OrderMan.Core;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.Keyboards {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioNumericDecimalNegativeKeyboardComponent"/>
    ///</summary>
    public class RalvaRioNumericDecimalNegativeKeyboardComponent : Due_OrderManWorkFlowComponent {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioNumericDecimalNegativeKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig) {
        }
    }
}
