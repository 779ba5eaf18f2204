/*
 * Handles touches on the order scroll bar and records the touched key on the device. The up or
 * down key moves the visible window of order items by one window size, kept between 0 and the
 * maximum lower bound. Other keys return false, leaving the event unhandled here.
 */
using System.Collections;
using log4net;
using Due.OrderMan.Core;
using Due.Sys;
using Due.Utils;
using Due.OrderMan.Turni;
using EldaTor;
using System.Runtime.CompilerServices;
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaScrollBar
{
    public sealed class RalvaRioComandaScrollBarHandleEvent : RalvaRioComandaScrollBarBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioComandaScrollBarHandleEvent));

        public override bool Execute(
            Due_OrderManDevice device
            , string msg
            , Hashtable parameters
            )
        {
            base.Execute(device, msg, parameters);

            // LastKeyCode is overwritten on every event, scroll key or not.
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters);
            var touchType = MelviTro.GetTouchType(parameters);

            if (device.LastKeyCode == BUTTON_UP_KEY)
            {
                ComandaWindowScrollUp(device);
                return true;
            }

            if (device.LastKeyCode == BUTTON_DOWN_KEY)
            {
                ComandaWindowScrollDown(device);
                return true;
            }

            return false;
        }

        private void ComandaWindowScrollUp(Due_OrderManDevice device)
        {
            // Scrolls back one page. With a window of 5 and a lower bound of 3, the step gives -2,
            // and the bounds passed to Constraint bring it to 0.
            if (device.ComandaWindowLowerBoundIndex > 0)
            {
                device.ComandaWindowLowerBoundIndex -= device.ComandaWindowSize;
                device.ComandaWindowLowerBoundIndex = Due_MathUtils.Constraint(
                    device.ComandaWindowLowerBoundIndex
                    , 0
                    , device.ComandaWindowLowerBoundIndexMax
                    );
            }
        }

        private void ComandaWindowScrollDown(Due_OrderManDevice device)
        {
            // Scrolls forward only while items remain past the window. With size 5, lower bound 10
            // and a maximum of 12, the step gives 15, and it is pulled back to 12.
            if (device.ComandaWindowUpperBoundIndex < device.ComandaItemsCount)
            {
                device.ComandaWindowLowerBoundIndex += device.ComandaWindowSize;
                device.ComandaWindowLowerBoundIndex = Due_MathUtils.Constraint(
                    device.ComandaWindowLowerBoundIndex
                    , 0
                    , device.ComandaWindowLowerBoundIndexMax
                    );
            }
        }
    }
}
