using Due.OrderMan.Core;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.Keyboards {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioNumericIntegerKeyboardComponent"/>
    ///</summary>
    public class RalvaRioNumericIntegerKeyboardComponent : Due_OrderManWorkFlowComponent {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioNumericIntegerKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig) {
        }
    }

    ///<summary>
    /// Implementazione di <see cref="RalvaRioNumericDecimalKeyboardComponent"/>
    ///</summary>
    public class RalvaRioNumericDecimalKeyboardComponent : Due_OrderManWorkFlowComponent {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioNumericDecimalKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig) {
        }
    }

    ///<summary>
    /// Implementazione di <see cref="RalvaRioAlphaNumericKeyboardComponent"/>
    ///</summary>
    public class RalvaRioAlphaNumericKeyboardComponent : Due_OrderManWorkFlowComponent {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioAlphaNumericKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig) {
        }
    }
}
