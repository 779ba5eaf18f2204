/*
 * Workflow component for the order scroll bar; it passes its commands configuration to the base
 * component and adds nothing else.
 */
using log4net;
using Due.OrderMan.Core;
using Due.Utils;
using Due.OrderMan.Turni;
using EldaTor;
using Due.Sys;
using System.Runtime.CompilerServices;
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaScrollBar
{
    public class RalvaRioComandaScrollBarComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioComandaScrollBarComponent(
            Due_IOrderManWorkFlowComponentConfiguration commandsConfig
            )
            : base(commandsConfig)
        {
        }
    }
}
