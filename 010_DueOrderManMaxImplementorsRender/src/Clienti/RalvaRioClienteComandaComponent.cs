/*
 * Workflow component for the order-customer feature; it only passes its commands configuration to
 * the base component and adds nothing of its own.
 */
using Due.Utils;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
    public class RalvaRioClienteComandaComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioClienteComandaComponent(
            Due_IOrderManWorkFlowComponentConfiguration commandsConfig
            )
            : base(commandsConfig)
        {
        }
    }
}
