/*
 * Load step of the order scroll bar: after the load message, it loads the up and down icon files
 * under the names the show step later draws them by.
 */
using System.Collections;
using log4net;
using Due.OrderMan.Core;
using Due.Sys;
using Due.OrderMan.Turni;
using Due.Utils;
using EldaTor;
using System.Runtime.CompilerServices;
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaScrollBar
{
    public sealed class RalvaRioComandaScrollBarLoad : RalvaRioComandaScrollBarBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioComandaScrollBarLoad));
        public override bool Execute(
            Due_OrderManDevice device
            , string msg
            , Hashtable parameters
            )
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);
            
            //caricamento icone
            Display.LoadIconFile(device, "up3.om.icon", true, BUTTON_UP_ICON);
            Display.LoadIconFile(device, "down3.om.icon", true, BUTTON_DOWN_ICON);
            
            return true;
        }
    }
}
