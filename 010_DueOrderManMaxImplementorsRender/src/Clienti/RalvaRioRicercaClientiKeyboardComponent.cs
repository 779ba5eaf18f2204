using System.Windows.Forms;
using Due.Utils;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.ComandaDocuments.Print.DocumentPrinters;
using Due.OrderMan.ComandaItems;
using Due.OrderMan.Core;
using Due.OrderMan.Families;
using Due.OrderMan.Families.ListStructs;
using Due.OrderMan.Prices;
using Due.OrderMan.Scrittore;
using Due.OrderMan.WorkSession;
using Due.OrderMan.WorkSession.Managers;
namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
    public sealed class RalvaRioRicercaClientiKeyboardComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioRicercaClientiKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
