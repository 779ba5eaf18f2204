using Due.OrderMan.Core;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.DeleteOrder {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioDeleteOrderGUIComponent"/>
    ///</summary>
    public class RalvaRioDeleteOrderGUIComponent : Due_OrderManWorkFlowComponent {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioDeleteOrderGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig) {
        }
    }
}
