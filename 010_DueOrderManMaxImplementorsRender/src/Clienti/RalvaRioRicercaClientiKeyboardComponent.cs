/*
 * Workflow component for the customer search keyboard; it forwards its commands configuration to
 * the base component and adds no behaviour.
 */
using System.Windows.Forms;
using Due.Utils;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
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
