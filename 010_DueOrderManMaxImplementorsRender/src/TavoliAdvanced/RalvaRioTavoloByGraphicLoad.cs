/*
 * Prepares what the graphic table-selection screen replays later. It renders the load message and
 * loads the four button icons. It records one macro for each control button and one or two
 * touch-grid macros for each layout range. Last it records the free-table and occupied-table font
 * macros. Every macro is recorded as RenderStep, OpenDeviceForMacro, AddMacro, drawing calls, then
 * CloseDeviceForMacro. The macros land in static owners from the base class, so the recorded
 * sequences are shared by all instances.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.Utils;
using log4net;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    /// <summary>
    /// Manages the "Tavolo By Graphic" ball event.
    /// </summary>
    public sealed class RalvaRioTavoloByGraphicLoad : RalvaRioTavoloByGraphicBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioTavoloByGraphicLoad));

        public RalvaRioTavoloByGraphicLoad()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            // Load buttons icon
            Display.LoadIconFile(device, "upTBGL.om.icon", true, BUTTON_UP_ICON);
            Display.LoadIconFile(device, "downTBGL.om.icon", true, BUTTON_DOWN_ICON);
            Display.LoadIconFile(device, "closeTBGL.om.icon", true, BUTTON_CLOSE_ICON);
            Display.LoadIconFile(device, "refresh.om.icon", true, BUTTON_REFRESH_ICON);

            // Create buttons macro
            int buttons_x_coord = 145; //default, w = 25pxl
            
            Display.RenderStep();
            // Drawing calls between opening and closing the device for a macro are recorded into
            // the macro that was just added.
            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _scrollUpMacro);
            // Each button position can be overridden through the parameters. The default y values
            // of 0, 52, 72 and 92 stack up, refresh, close and down.
            int prop_up_x = Due_HashtableUtils.SafeGet(parameters, "xScrollUp", buttons_x_coord);
            int prop_up_y = Due_HashtableUtils.SafeGet(parameters, "yScrollUp", 0);
            Display.SetGraphicLocation(prop_up_x, prop_up_y);
            // The icon reports BUTTON_UP_KEY when touched, which is the key HandleEvent tests for
            // paging up.
            Display.ExtGraphicsShowIcon(BUTTON_UP_ICON, 1, BUTTON_UP_KEY, 24, 0, "");
            Channel.CloseDeviceForMacro(device);
            
            Display.RenderStep();
            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _refreshMacro);
            int prop_refr_x = Due_HashtableUtils.SafeGet(parameters, "xRefresh", buttons_x_coord);
            int prop_refr_y = Due_HashtableUtils.SafeGet(parameters, "yRefresh", 52);
            Display.SetGraphicLocation(prop_refr_x, prop_refr_y);
            Display.ExtGraphicsShowIcon(BUTTON_REFRESH_ICON, 1, BUTTON_REFRESH_KEY, 24, 0, "");
            Channel.CloseDeviceForMacro(device);
            
            Display.RenderStep();
            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _closeMacro);
            int prop_close_x = Due_HashtableUtils.SafeGet(parameters, "xClose", buttons_x_coord);
            int prop_close_y = Due_HashtableUtils.SafeGet(parameters, "yClose", 72);
            Display.SetGraphicLocation(prop_close_x, prop_close_y);
            Display.ExtGraphicsShowIcon(BUTTON_CLOSE_ICON, 1, BUTTON_CLOSE_KEY, 24, 0, "");
            Channel.CloseDeviceForMacro(device);
        
            Display.RenderStep();
            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _scrollDownMacro);
            int prop_dw_x = Due_HashtableUtils.SafeGet(parameters, "xScrollDown", buttons_x_coord);
            int prop_dw_y = Due_HashtableUtils.SafeGet(parameters, "yScrollDown", 92);
            Display.SetGraphicLocation(prop_dw_x, prop_dw_y);
            Display.ExtGraphicsShowIcon(BUTTON_DOWN_ICON, 1, BUTTON_DOWN_KEY, 24, 0, "");
            Channel.CloseDeviceForMacro(device);

            Display.RenderStep();

            // One and two columns fit in a single macro. Three columns split the rows across two
            // macros at MaxRows / 2, that is rows 0–4 and 5–9. A column count other than 1, 2 or 3
            // records nothing.
            foreach (Due_TablesCountRangeConfig cr in ConfigRanges)
            {
                switch (cr.ColumnsCount)
                {
                    case 1:
                        {
                            Display.RenderStep();
                            Channel.OpenDeviceForMacro(device);
                            Channel.AddMacro(device, cr.TouchGridMacro1);
                            RenderRows(cr, 0, cr.MaxRows, 0);
                            Channel.CloseDeviceForMacro(device);

                            break;
                        }
                    case 2: {
                        Display.RenderStep();
                        Channel.OpenDeviceForMacro(device);
                        Channel.AddMacro(device, cr.TouchGridMacro1);
                        RenderRows(cr, 0, cr.MaxRows, 0);
                        Channel.CloseDeviceForMacro(device);

                        break;
                    }
                    case 3: {
                        Display.RenderStep();
                        Channel.OpenDeviceForMacro(device);
                        Channel.AddMacro(device, cr.TouchGridMacro1);
                        int tavoloIndex = RenderRows(cr, 0, cr.MaxRows / 2, 0);
                        Channel.CloseDeviceForMacro(device);

                        Display.RenderStep();
                        Channel.OpenDeviceForMacro(device);
                        Channel.AddMacro(device, cr.TouchGridMacro2);
                        // The second half continues from the index returned by the first half. For
                        // three columns the first macro covers keys 20–34 and the second covers
                        // keys 35–49.
                        RenderRows(cr, cr.MaxRows / 2, cr.MaxRows, tavoloIndex);
                        Channel.CloseDeviceForMacro(device);
                        
                        break;
                    }
                }
            }

            Display.RenderStep();
            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _freeTableFontMacro);
            // Free and occupied tables get separate font macros that differ only in their first
            // FontProp argument.
            Display.FontProp(device, 65, 1, 4);
            Channel.CloseDeviceForMacro(device);

            Display.RenderStep();
            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _occupiedTableFontMacro);
            Display.FontProp(device, 68, 1, 4);
            Channel.CloseDeviceForMacro(device);
            
            return(true);
        }

        /// <summary>
        /// Draws touch rectangles row by row and returns the next unused table index. Cell size
        /// uses integer division. For example, two columns and 10 rows give w = 72 and h = 14, so
        /// row 3, column 1 spans x 72–144 and y 57–71. Starting from index 0, that cell is index 7
        /// and its key is 27.
        /// </summary>
        private int RenderRows(Due_TablesCountRangeConfig cr, int start, int end, int tavoloIndex)
        {
            int w = 145 / cr.ColumnsCount; //pxl w
            int h = 145 / cr.MaxRows; //pxl h

            // The grid starts 15 pixels down, so the first row spans y 15 to 15 + h.
            int start_y = 15; //pxl
            int indentation_x = 0;

            for (int r = start; r < end; r++)
            {
                for (int c = 0; c < cr.ColumnsCount; c++)
                {
                    // Keys run row-major: each cell takes the next index after the previous cell,
                    // so key minus 20 maps back to the position on the page.
                    int button_key = BASE_TAVOLO_BUTTON_KEY + tavoloIndex;
                    int start_x = (c * w) + indentation_x;
                    int pos_y = (r * h) + start_y;
                    int end_x = (c * w) + indentation_x + w;
                    int end_y = (r * h) + h + start_y;

                    // Every cell uses the same touch type, and the rectangle's key is what
                    // HandleEvent receives as LastKeyCode.
                    Display.TouchRect(button_key, start_x, pos_y, end_x, end_y, (int)TOUCH_TYPES.TOUCH_LEFTRIGHTDOWN, 0, null);
                    tavoloIndex++;
                }
            }

            return(tavoloIndex);
        }
    }
}
