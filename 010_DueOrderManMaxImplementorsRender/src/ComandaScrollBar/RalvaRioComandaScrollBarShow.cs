/*
 * Draws the order scroll bar when the order has more items than fit in its window. It shows an up
 * button while the window is not at the start and a down button while it is not at the end. On a
 * touch-only refresh, a button already drawn once is not redrawn; only its touch rectangle is
 * registered again. When all items fit, the window is reset to the first item.
 */
using System.Collections;
using log4net;
using Due.OrderMan.Core;
using Due.Sys;
using Due.Utils;
using Due.OrderMan.Turni;
using EldaTor;
using Due.OrderMan.Max;
using System.Runtime.CompilerServices;
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaScrollBar
{
    public sealed class RalvaRioComandaScrollBarShow : RalvaRioComandaScrollBarBase
    {
        public override bool Execute(
            Due_OrderManDevice device
            , string msg
            , Hashtable parameters
            )
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled) return false;

            // With a window of 5, 12 items qualify for the bar, while 4 items skip it and reset
            // the lower bound to 0 so the list starts at the top.
            if (device.ComandaItemsCount > 0 && device.ComandaItemsCount > device.ComandaWindowSize)
            {
                if (device.IsRefreshNeededForGui(this))
                {
                    //up
                    if (device.ComandaWindowLowerBoundIndex > 0)
                    {
                        var xLocUpScroll = Due_HashtableUtils.SafeGet(parameters, "xScrollUp", 145);
                        var yLocUpScroll = Due_HashtableUtils.SafeGet(parameters, "yScrollUp", 12);

                        // The property-bag flag records that the icon was drawn at least once, so
                        // the first touch-only refresh still draws it; nothing in this step clears
                        // the flag.
                        if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedUpScrollAtLeastOnce"] == null)
                        {
                            Display.SetGraphicLocation(xLocUpScroll, yLocUpScroll);
                            Display.ExtGraphicsShowIcon(BUTTON_UP_ICON, 1, BUTTON_UP_KEY, 8, 0, "");
                            device.PropertyBag["RenderedUpScrollAtLeastOnce"] = 1;
                        }
                        else
                        {
                            // The hit area spans 8 by 20 units from the icon's position, e.g.
                            // 145,12 to 153,32 with the defaults.
                            Display.TouchRect(BUTTON_UP_KEY
                                , xLocUpScroll, yLocUpScroll
                                , xLocUpScroll + 8, yLocUpScroll + 20
                                , 8
                                , 0, "");
                        }
                    }

                    //down
                    if (device.ComandaWindowLowerBoundIndex < device.ComandaWindowLowerBoundIndexMax)
                    {
                        var xLocDownScroll = Due_HashtableUtils.SafeGet(parameters, "xScrollDown", 145);
                        var yLocDownScroll = Due_HashtableUtils.SafeGet(parameters, "yScrollDown", 140);

                        if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedDownScrollAtLeastOnce"] == null)
                        {
                            Display.SetGraphicLocation(xLocDownScroll, yLocDownScroll);
                            Display.ExtGraphicsShowIcon(BUTTON_DOWN_ICON, 1, BUTTON_DOWN_KEY, 8, 0, "");
                            device.PropertyBag["RenderedDownScrollAtLeastOnce"] = 1;
                        }
                        else
                        {
                            Display.TouchRect(BUTTON_DOWN_KEY
                                , xLocDownScroll, yLocDownScroll
                                , xLocDownScroll + 8, yLocDownScroll + 20
                                , 8
                                , 0, "");
                        }
                    } 
                }
            }
            else
                device.ComandaWindowLowerBoundIndex = 0;
            return true;
        }
    }
}
