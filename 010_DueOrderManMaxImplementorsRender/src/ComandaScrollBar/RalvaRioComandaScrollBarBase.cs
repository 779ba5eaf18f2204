/*
 * Shared base of the order scroll bar commands, holding the key codes and icon names of its up and
 * down buttons.
 */
using log4net;
using Due.OrderMan.Core;
using Due.Sys;
using EldaTor;
using Due.Utils;
using Due.OrderMan.Turni;
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaScrollBar
{
    public abstract class RalvaRioComandaScrollBarBase : RalvaRioCommandBase
    {
        protected const int BUTTON_UP_KEY = 102;
        protected const string BUTTON_UP_ICON = "up01";
        protected const int BUTTON_DOWN_KEY = 103;
        protected const string BUTTON_DOWN_ICON = "down";
    }
}
