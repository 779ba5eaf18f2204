/*
 * Draws the vertical tool bar beside the order: print and move buttons, an optional change-price
 * icon, the active family group, the last printed turn and buttons for navigating linked tables.
 * Buttons stack downward from yStartOffset, and yLoc grows by one button height per visible
 * button. The first full render of each button is remembered in the device's PropertyBag. After
 * that, when the device needs only touch definitions, just the touch area is re-sent. A separator
 * line is drawn only if some button was actually painted in this pass.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaToolBar
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using zennoLia = global::zennoLia;
    using Due.OrderMan.Core;
    using log4net;
    using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
    using Due.OrderMan.Max.Implementors.Rendering.MenuCard;

    public sealed class RalvaRioComandaToolBarShow : RalvaRioComandaToolBarBase
    {
        public RalvaRioComandaToolBarShow() 
            : base() { }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Returns false when rendering is off or there is no order, and true without drawing
            // when no refresh is pending for this component.
            if (!device.RenderingEnabled)
                return false;

            if (device.Comanda == null)
                return false;

            if (!device.IsRefreshNeededForGui(this))
                return true;

            bool somethingRendered = false;

            int yLoc = yStartOffset;

            if (ShowGoToPrintDocumentWindowToolButton)
            {
                // A full paint happens when more than touch areas is needed, or when this button
                // has never been painted on this device. In either case the flag is set so later
                // touch-only passes reuse the cheaper touch macro.
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedGoToPrintDocumentWindowAtLeastOnce"] == null)
                {
                    Channel.RunMacro(device, _goToPrintDocumentWindowToolButtonRenderingMacro);
                    somethingRendered = true;
                    device.PropertyBag["RenderedGoToPrintDocumentWindowAtLeastOnce"] = 1;
                }
                else
                {
                    Channel.RunMacro(device, _goToPrintDocumentWindowToolButtonTouchMacro);
                }

                yLoc += buttonHeight;
            }

            // This button also requires a non-negative configured index. With a negative index it
            // is skipped and takes no vertical space.
            if (ShowImmediatePrintDocument1ToolButton && ImmediatePrintDocument1ToolButtonIndex >= 0)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedImmediatePrintDocumentAtLeastOnce"] == null)
                {
                    Channel.RunMacro(device, _immediatePrintDocumentWindowToolButtonRenderingMacro);
                    somethingRendered = true;
                    device.PropertyBag["RenderedImmediatePrintDocumentAtLeastOnce"] = 1;
                }
                else
                {
                    Channel.RunMacro(device, _immediatePrintDocumentWindowToolButtonTouchMacro);
                }

                yLoc += buttonHeight;
            }


            if (ShowPrintOrderToolButton)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedPrintDocumentAtLeastOnce"] == null)
                {
                    Channel.RunMacro(device, _printOrderWindowToolButtonRenderingMacro);
                    somethingRendered = true;
                    device.PropertyBag["RenderedPrintDocumentAtLeastOnce"] = 1;
                }
                else
                {
                    Channel.RunMacro(device, _printOrderWindowToolButtonTouchMacro);
                }

                 yLoc += buttonHeight;
            }

            if (ShowMoveRowsOnTableToolButton)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedShowMoveRowsOnOtherTableToolButtonAtLeastOnce"] == null)
                {
                    Channel.RunMacro(device, _moveRowsWindowToolButtonRenderingMacro);
                    somethingRendered = true;
                    device.PropertyBag["RenderedShowMoveRowsOnOtherTableToolButtonAtLeastOnce"] = 1;
                }
                else
                {
                    Channel.RunMacro(device, _moveRowsWindowToolButtonTouchMacro);
                }

                yLoc += buttonHeight;
            }

            // The change-price button appears only when the current user holds the
            // ModificaPrezzoRiga permission as well as the configuration flag. Without it, the
            // following buttons move up by one slot.
            if (SecurityManager.CheckUserPermission("ModificaPrezzoRiga", device.User.ID) && ShowChangePriceToolButton)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedShowChangePriceToolButtonAtLeastOnce"] == null)
                {
                    Display.SetGraphicLocation(xLeft, yLoc);
                    Display.ExtGraphicsShowIcon(BUTTON_CHANGE_PRICE_ICON, 1, BUTTON_CHANGE_PRICE_KEY, 24, 0, "");
                    somethingRendered = true;
                    device.PropertyBag["RenderedShowChangePriceToolButtonAtLeastOnce"] = 1;
                }
                else
                {
                    Display.TouchRect(BUTTON_CHANGE_PRICE_KEY, xLeft, yLoc, 158, yLoc + buttonHeight, 24, 0, "");
                }

                yLoc += buttonHeight;
            }

            // The family group indicator appears only when grouping is enabled and more than one
            // group exists.
            if (this.UseFamilyGrouping == true && this.FamilyGroupCount > 1)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedCurrentFamilyGroup"] == null)
                {
                    Display.SetGraphicLocation(xLeft, yLoc);
                    Display.ExtGraphicsShowIcon(BLANK_ICON, 1, BUTTON_CHANGE_ACTIVE_FAMILY_GROUP_KEY, 4, 0, LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_ATTIVA);
                    Display.InverseOff(device);
                    Display.FontProp(device, 1, 0, 4);
                    Display.SetGraphicLocation(150, yLoc + 2);
                    Display.PrintOEM("F");
                    // The family number's x position depends on its value: 151 for 1, 150 for
                    // other single-digit numbers, and 147 for values of 10 or more.
                    if (device.FamigliaComandaAttiva < 10)
                    {
                        if (device.FamigliaComandaAttiva == 1)
                            Display.SetGraphicLocation(151, yLoc + 10);
                        else Display.SetGraphicLocation(150, yLoc + 10);
                    }
                    else
                        Display.SetGraphicLocation(147, yLoc + 10);

                    Display.PrintOEM(device.FamigliaComandaAttiva.ToString());
                    Display.InverseOn(device);
                    somethingRendered = true;
                    device.PropertyBag["RenderedCurrentFamilyGroup"] = 1;
                }
                else
                {
                    Display.TouchRect(BUTTON_CHANGE_ACTIVE_FAMILY_GROUP_KEY, xLeft, yLoc, 158, yLoc + buttonHeight, 4, 0, LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_ATTIVA);
                }

                yLoc += buttonHeight;
            }

            if (UsaMarce)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedCurrentMarce"] == null)
                {
                    Display.SetGraphicLocation(xLeft, yLoc);
                    Display.ExtGraphicsShowIcon(BLANK_ICON, 1, BUTTON_PRINT_MARCIA_KEY, 4, 0, LIST_NAME_MARCE);

                    // Before the last printed turn is read, the table is loaded again using its
                    // own id.
                    int oldtid = device.Tavolo.id;
                    int oldtid2 = oldtid;
                    device.Tavolo.load(ref oldtid2);

                    // A negative IndiceUltimoTurnoStampato leaves the turn name empty, so only the
                    // "M" label is drawn. Otherwise the name comes from the turns manager at that
                    // index, and its x position follows the same 151/150/147 rule as the family
                    // number.
                    int oldTurn = Convert.ToInt32(device.Tavolo.IndiceUltimoTurnoStampato);
                    string sOldTurnName = string.Empty;
                    if (oldTurn >= 0)
                        sOldTurnName = this.TurniManager.Turni[oldTurn].ShortName;


                    Display.InverseOff(device);
                    Display.FontProp(device, 1, 0, 4);
                    Display.SetGraphicLocation(150, yLoc + 2);
                    Display.PrintOEM("M");
                    if (sOldTurnName.Length > 0)
                    {
                        if (sOldTurnName.Length == 1)
                        {
                            if ("1".Equals(sOldTurnName))
                                Display.SetGraphicLocation(151, yLoc + 10);
                            else Display.SetGraphicLocation(150, yLoc + 10);
                        }
                        else
                            Display.SetGraphicLocation(147, yLoc + 10);
                        Display.PrintOEM(sOldTurnName);
                    }

                    Display.InverseOn(device);
                    somethingRendered = true;
                    device.PropertyBag["RenderedCurrentMarce"] = 1;
                }
                else
                {
                    Display.TouchRect(BUTTON_PRINT_MARCIA_KEY, xLeft, yLoc, 158, yLoc + buttonHeight, 4, 0, LIST_NAME_MARCE);
                }

                yLoc += buttonHeight;
            }

            if (ShowSubTables)
            {
                // The navigation list is always built from the master table. When the current
                // table is a subtable, its master is looked up by id in the device's room. If that
                // lookup returns null, no table buttons are drawn.
                if (device.Tavolo != null)
                {
                    if (device.Tavolo.IsTavoloMaster)
                    {
                        RenderNavigableTables(device, device.Tavolo, xLeft, xRight, ref yLoc, buttonHeight, maxY, ref somethingRendered);
                    }
                    else
                    {
                        zennoLia.Tavolo masterTable = RalvaRioTavoloUtils.GetTavoloById(device.Sala, device.Tavolo.IdTavoloMaster);

                        if (masterTable != null)
                        {
                            RenderNavigableTables(device, masterTable, xLeft, xRight, ref yLoc, buttonHeight, maxY, ref somethingRendered);
                        }
                    }
                }

            }


            // The separator is drawn only when at least one button was painted rather than merely
            // re-registered as a touch area.
            if (somethingRendered)
            {
                Display.poly(1, MelviTro.ToPolyString(new int[] { 145, 12, 145, 139 }));
            }

            return true;
        }

        /// <summary>
        /// Builds the list of touch keys mapped to table ids and stores it in the PropertyBag
        /// before filling it. Because the stored value is the same list object, the entries added
        /// later are visible there.
        /// </summary>
        private void RenderNavigableTables(Due_OrderManDevice device, zennoLia.Tavolo master, int xLeft, int xRight, ref int yOffset, int buttonHeight, int maxY, ref bool somethingRendered)
        {
            List<KeyValuePair<int, int>> mappedKeysToTableIds = new List<KeyValuePair<int, int>>();
            device.PropertyBag["mappedKeysToTableIds"] = mappedKeysToTableIds;

            // The master is offered as a destination only when the device is not already on it. In
            // that case its id is inserted at the front of the active subtable list.
            bool addMaster = device.TavoloId != Due_OrderManTavoloUtils.GetId(master);

            List<int> listSubtables = Due_OrderManTavoloUtils.GetListaIdSottoTavoliAttivi(master);

            if (listSubtables != null)
            {
                if (addMaster) listSubtables.Insert(0, Due_OrderManTavoloUtils.GetId(master));

                if (listSubtables.Count > 0)
                {
                    int availableHeight = maxY - yOffset;

                    // Capacity uses a fixed 15-pixel step. Example: maxY minus yOffset = 50 gives
                    // floor(3.33) = 3 buttons, capped at the number of listed tables.
                    int maxVisibleButtons = (int)Math.Floor(availableHeight / 15.0);

                    int numRenderedButtons = Math.Min(maxVisibleButtons, listSubtables.Count);

                    int renderedButtons = 0;

                    for (int i = 0; i < listSubtables.Count && renderedButtons < numRenderedButtons; i++)
                    {
                        int tableId = listSubtables[i];

                        // The current table is skipped. Because i still advances, the remaining
                        // buttons keep numbers tied to list position.
                        if (tableId != device.TavoloId)
                        {
                            // Example: on the master, no master entry is added, so the subtable at
                            // index 0 becomes number 1. On a subtable, the master sits at index 0
                            // as number 0 and the subtables start at 1. That number selects the
                            // key, icon and PropertyBag flag.
                            int displayedTableNumber = i + (addMaster ? 0 : 1);

                            string renderingKey = "RenderedNavigableTable_" + displayedTableNumber;

                            int key = BUTTON_SUBTABLE_BASE_KEY + displayedTableNumber;

                            string iconName = BUTTON_SUBTABLE_BASE_ICON + displayedTableNumber;

                            int y = yOffset + subTableButtonHeight * renderedButtons;

                            somethingRendered = RenderTableButton(device, xLeft, xRight, y, tableButtonHeight, renderingKey, key, iconName, somethingRendered);

                            renderedButtons++;

                            // Each rendered button's key is paired with its table id in the stored
                            // list.
                            mappedKeysToTableIds.Add(new KeyValuePair<int, int>(key, tableId));
                        }

                        if (renderedButtons >= numRenderedButtons)
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Uses the same paint-once pattern as the fixed buttons: a full icon paint when needed,
        /// otherwise only a touch rectangle spanning xLeft to xRight. It returns the updated
        /// somethingRendered flag.
        /// </summary>
        private bool RenderTableButton(Due_OrderManDevice device, int xLeft, int xRight, int y, int buttonHeight, string renderingKey, int keyCode, string iconName, bool somethingRendered)
        {
            if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag[renderingKey] == null)
            {
                Display.SetGraphicLocation(xLeft, y);
                Display.ExtGraphicsShowIcon(iconName, 1, keyCode, 24, 0, "");
                somethingRendered = true;
                device.PropertyBag[renderingKey] = 1;
            }
            else
            {
                Display.TouchRect(keyCode, xLeft, y, xRight, y + buttonHeight, 24, 0, "");
            }

            return somethingRendered;
        }
    }
}
