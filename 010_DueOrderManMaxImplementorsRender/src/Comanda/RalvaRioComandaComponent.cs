using Due.OrderMan.Core;
using Due.Sys;
using Due.Utils;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.Comanda {
    /// <summary>
    /// Classe per la renderizzazione e la gestione della comanda in Max
    /// </summary>
    public sealed class RalvaRioComandaComponent : Due_OrderManWorkFlowComponent {

        #region C_TOR
        /// <summary>
        /// Costruttore
        /// </summary>
        /// <param name="commandsConfig">Configurator del componente</param>
        public RalvaRioComandaComponent( Due_IOrderManWorkFlowComponentConfiguration commandsConfig )
            : base( commandsConfig ) {
        }
        #endregion

    }
}
