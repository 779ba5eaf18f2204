using Due.Utils;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.EasyPos;
using Due.OrderMan.Core.Enums;
using Due.OrderMan.Core.Logging;
using Due.OrderMan.ComandaSconti;
using Due.OrderMan.ComandaDocuments;
using Due.OrderMan.ComandaItems;
using Due.OrderMan.Families.ListStructs;
using Due.OrderMan.Max;
using Due.OrderMan.Prices;
using Due.OrderMan.WorkSession;
using Due.OrderMan.Families;
using Due.OrderMan.Turni;
using Due.OrderMan.SaleTables;
using Due.OrderMan.WorkSession.Managers;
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
