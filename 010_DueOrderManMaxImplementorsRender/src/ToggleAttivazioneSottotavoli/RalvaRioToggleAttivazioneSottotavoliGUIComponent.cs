/*
 * Defines the workflow component for the sub-table toggle screen and passes its configuration to
 * the base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ToggleAttivazioneSottotavoli
{
    public class RalvaRioToggleAttivazioneSottotavoliGUIComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioToggleAttivazioneSottotavoliGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
