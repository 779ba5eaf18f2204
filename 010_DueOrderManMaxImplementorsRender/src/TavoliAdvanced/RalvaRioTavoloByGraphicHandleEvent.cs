/*
 * Handles input on the graphic table-selection screen. A press within the grace time after the
 * last printed order is ignored: the screen is reset to page 0 and redrawn. Otherwise the key code
 * chooses a branch: page up or down, close, refresh, a table button, the rooms button, or, for any
 * other key, a list-closing event or a forward to the SelectTavoloByGraphic rendering engine. Most
 * branches set State and LastResumableState to RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI so the grid
 * is drawn again. A table press hands off to GoToTavolo, whose result is returned.
 */
using System;
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using log4net;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    /// <summary>
    /// Manages the "Tavolo By Graphic" ball event.
    /// </summary>
    public sealed class RalvaRioTavoloByGraphicHandleEvent : RalvaRioTavoloByGraphicBase
    {
        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioTavoloByGraphicHandleEvent));

        /// <summary>
        /// Caches the grace time for the life of this instance, with a default of 1000 ms. The
        /// three reset flags below are read from settings on every access instead.
        /// </summary>
        private TimeSpan? _lazyGraceTime;
        public TimeSpan GraceTimeAfterLastPrintOrder
        {
            get
            {
                if (_lazyGraceTime == null)
                {
                    _lazyGraceTime = TimeSpan.FromMilliseconds(GetAbsoluteSetting("GraceTimeAfterLastPrintOrder", 1000));
                }
                return (_lazyGraceTime.Value);
            }
        }

        public bool ResetCurrentPageIndexOnEnterTable { get { return ( GetAbsoluteSetting("ResetCurrentPageIndexOnEnterTable", false) ); } }

        public bool ResetCurrentPageIndexOnClose { get { return (GetAbsoluteSetting("ResetCurrentPageIndexOnClose", true)); } }

        public bool ResetCurrentPageIndexOnRefresh { get { return (GetAbsoluteSetting("ResetCurrentPageIndexOnRefresh", true)); } }

        #region Construction

        public RalvaRioTavoloByGraphicHandleEvent()
        {
        }

        #endregion

        #region Execute

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Clears any selected order item before the new input is handled.
            device.ComandaSelectedItem = null;

            // Reads the stored rendering date, then resets it to DateTime.MaxValue, the same
            // default used when the key is missing.
            DateTime lastRenderingDate = Due_HashtableUtils.SafeGet(device.PropertyBag, LastRenderingDateKey, DateTime.MaxValue);
            device.PropertyBag[LastRenderingDateKey] = DateTime.MaxValue;

            DateTime now = DateTime.Now;
            // For example, with the default of 1000 ms, a press arriving 0.6 s after the last
            // order finished printing gives a span under the grace time. The key is then ignored,
            // the table is cleared and the grid is redrawn from page 0.
            TimeSpan span = now - device.LastPrintOrderEndDate;
            if (span < GraceTimeAfterLastPrintOrder)
            {
                _log.Warn("It's too early to press a button on table selection. Wait at least 1 second before proceed");
                //Wait 1 second from last print of an order to the render of graphic selection.
                SetCurrentPageIndex(device, 0);
                device.Tavolo = null;
                device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                return true;
            }

            // Only the first key code in the parameters is used, and it is stored on the device.
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, 0);
            // Paging changes the page index by one with no bounds check here and then requests a
            // redraw.
            if (device.LastKeyCode == BUTTON_UP_KEY)
            {
                //On GO UP button
                SetCurrentPageIndex(device, GetCurrentPageIndex(device) - 1);
                device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                return true;
            }
            else if (device.LastKeyCode == BUTTON_DOWN_KEY)
            {
                //On GO DOWN button
                SetCurrentPageIndex(device, GetCurrentPageIndex(device) + 1);
                device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                return true;
            }
            else if (device.LastKeyCode == BUTTON_CLOSE_KEY)
            {
                //On CLOSE button
                if (ResetCurrentPageIndexOnClose)
                {
                    SetCurrentPageIndex(device, 0);
                }
                device.Tavolo = null;
                return(true);
            }
            else if (device.LastKeyCode == BUTTON_REFRESH_KEY)
            {
                //On REFRESH button
                if (ResetCurrentPageIndexOnRefresh)
                {
                    SetCurrentPageIndex(device, 0);
                }
                device.Tavolo = null;
                device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";                
                return true;
            }
            else if (device.LastKeyCode >= BASE_TAVOLO_BUTTON_KEY)
            {
                //Click su un tavolo preciso
                TOUCH_TYPES touchType = MelviTro.GetTouchType(parameters, TOUCH_TYPES.TOUCH_LEFT);
                
                // The key's offset from 20 plus the page's first table index gives the table
                // index. For example, key 23 on a page whose first table is 20 gives 23 − 20 + 20
                // = 43.
                int index = device.LastKeyCode - BASE_TAVOLO_BUTTON_KEY + GetLastFirstTavoloIndex(device);
                // When no table exists at that index, for instance an empty cell on the last page,
                // the selection is cleared and the grid is redrawn.
                zennoLia.Tavolo tavolo = Due_OrderManSalaUtils.GetTavoloByIndex(device.Sala, index, null);
                
                if (tavolo != null)
                {
                    zennoLia.Tavolo oldTavolo = device.Tavolo;
                    device.Tavolo = tavolo;
                    return(Due.OrderMan.Max.Implementors.Rendering.SaleTavoli.RalvaRioTavoloUtils.GoToTavolo(device, this, oldTavolo));
                }
                else
                {
                    device.Tavolo = null;
                    device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                    device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";                    
                    return(true);
                }
            } else if (device.LastKeyCode == BUTTON_ROOMS_KEY) {
                device.Tavolo = null;
                device.Comanda = null;
                Display.ForceRendering(device, "SalaAttiva");
                Display.ForceRendering(device, "TavoloAttivo");
                Display.ForceRendering(device, "Comanda");

                device.State = "WAITING_SELEZIONA_SALA_BY_GRAPHIC_GUI";
                device.LastResumableState = "WAITING_SELEZIONA_SALA_BY_GRAPHIC_GUI";

                // Force SkipNextDeviceWaitsForInputAfterButtonX to true. This prevents
                // the execution of the device.WaitsForInput() method to happen. From the
                // documentation: "Specifies whether to wait for the user to press the next X
                // after the current X is pressed. The value will be reset to false after the
                // B+Grill sends the X to the server or a new window is opened without waiting
                // for input".
                device.SkipNextDeviceWaitsForInputAfterButtonX= true;
                return true;

            } else {
                // Any other key is treated as a possible list event. A missing listName becomes
                // empty and a missing close reason defaults to LIST_CLOSED_ENTER.
                string listName = Due_HashtableUtils.SafeGet(parameters, "listName", String.Empty);
                EldaTor.LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters, EldaTor.LIST_CLOSING_REASONS.LIST_CLOSED_ENTER);
                if (Due_StringUtils.HasContent(closeReason)) {
                    // Only the "lsle" list changes state; other list closes return true and leave
                    // the device untouched.
                    if (listName == "lsle") {
                        int curIndex = Due_HashtableUtils.SafeGet(parameters, "index", -1);
                        // A missing or negative index returns true only when no room is selected.
                        if (curIndex < 0) {
                            return device.Sala == null;
                        }

                        // Clear keeps the current room but drops the table and order.
                        if (closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CLOSED_CLEAR) {
                            device.Tavolo = null;
                            device.Comanda = null;
                            Display.ForceRendering(device, "TavoloAttivo");
                            Display.ForceRendering(device, "Comanda");
                            device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                            device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                        } else {
                            // Any other close reason selects the room at that list index and
                            // clears the table and order.
                            device.Sala = RalvaRioSalaUtils.GetSalaByDeviceListIndex(device, curIndex);
                            device.Tavolo = null;
                            device.Comanda = null;
                            Display.ForceRendering(device, "SalaAttiva");
                            Display.ForceRendering(device, "TavoloAttivo");
                            Display.ForceRendering(device, "Comanda");
                            device.State = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                            device.LastResumableState = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
                        }
                    }
                    return (true);
                } else {
                    // Without a close reason, the event is passed unchanged to the
                    // SelectTavoloByGraphic component's rendering engine.
                    Due_IOrderManCommand renderer = OrderManManagerMax.Components["SelectTavoloByGraphic"].RenderingEngine;
                    renderer.Execute(device, msg, parameters);
                    return (true);
                }
            }
        }

        #endregion
    }
}
