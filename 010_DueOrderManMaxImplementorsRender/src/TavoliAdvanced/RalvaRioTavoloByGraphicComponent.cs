/*
 * Workflow component for graphic table selection that only hands its configuration to the base
 * component.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoloByGraphicComponent : Due_OrderManWorkFlowComponent
    {
        #region Construction

        public RalvaRioTavoloByGraphicComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig)
        {
        }

        #endregion
    }
}
