using Due.Utils;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Families;
using Due.OrderMan.WorkSession;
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
