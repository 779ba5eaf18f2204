/*
 * Workflow component for the order toolbar; it only passes its commands configuration to the base
 * component and adds no members.
 */
using Due.Utils;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Max;
using Due.OrderMan.Turni;
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaToolBar
{
    public class RalvaRioComandaToolBarComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioComandaToolBarComponent(
            Due_IOrderManWorkFlowComponentConfiguration commandsConfig
            )
            : base(commandsConfig)
        {
        }
    }
}
