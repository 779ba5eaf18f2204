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

            if (!device.RenderingEnabled)
                return false;

            if (device.Comanda == null)
                return false;

            if (!device.IsRefreshNeededForGui(this))
                return true;

            bool somethingRendered = false;

            int yLoc = 12 + 19;

            if (ShowGoToPrintDocumentWindowToolButton)
            {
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

                yLoc += 19;
            }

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

                yLoc += 19;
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

                 yLoc += 19;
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

                yLoc += 19;
            }

            if (SecurityManager.CheckUserPermission("ModificaPrezzoRiga", device.User.ID) && ShowChangePriceToolButton)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedShowChangePriceToolButtonAtLeastOnce"] == null)
                {
                    Display.SetGraphicLocation(146, yLoc);
                    Display.ExtGraphicsShowIcon(BUTTON_CHANGE_PRICE_ICON, 1, 157, 24, 0, "");
                    somethingRendered = true;
                    device.PropertyBag["RenderedShowChangePriceToolButtonAtLeastOnce"] = 1;
                }
                else
                {
                    Display.TouchRect(157, 146, yLoc, 158, yLoc + 19, 24, 0, "");
                }

                yLoc += 19;
            }

            if (this.UseFamilyGrouping == true && this.FamilyGroupCount > 1)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedCurrentFamilyGroup"] == null)
                {
                    Display.SetGraphicLocation(146, yLoc);
                    Display.ExtGraphicsShowIcon(BLANK_ICON, 1, 159, 4, 0, LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_ATTIVA);
                    Display.InverseOff(device);
                    Display.FontProp(device, 1, 0, 4);
                    Display.SetGraphicLocation(150, yLoc + 2);
                    Display.PrintOEM("F");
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
                    Display.TouchRect(159, 146, yLoc, 158, yLoc + 19, 4, 0, LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_ATTIVA);
                }

                yLoc += 19;
            }

            if (UsaMarce)
            {
                if (!device.IsOnlyTouchDefinitionNeededForGui(this) || device.PropertyBag["RenderedCurrentMarce"] == null)
                {
                    Display.SetGraphicLocation(146, yLoc);
                    Display.ExtGraphicsShowIcon(BLANK_ICON, 1, 160, 4, 0, LIST_NAME_MARCE);

                    int oldtid = device.Tavolo.id;
                    int oldtid2 = oldtid;
                    device.Tavolo.load(ref oldtid2);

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
                    Display.TouchRect(160, 146, yLoc, 158, yLoc + 19, 4, 0, LIST_NAME_MARCE);
                }

                yLoc += 19;
            }

            if (ShowSubTables)
            {
                if (device.Tavolo != null)
                {
                    if (device.Tavolo.IsTavoloMaster)
                    {
                        RenderNavigableTables(device, device.Tavolo, 146, 154, ref yLoc, 19, 140, ref somethingRendered);
                    }
                    else
                    {
                        zennoLia.Tavolo masterTable = RalvaRioTavoloUtils.GetTavoloById(device.Sala, device.Tavolo.IdTavoloMaster);

                        if (masterTable != null)
                        {
                            RenderNavigableTables(device, masterTable, 146, 154, ref yLoc, 19, 140, ref somethingRendered);
                        }
                    }
                }

            }


            if (somethingRendered)
            {
                Display.poly(1, MelviTro.ToPolyString(new int[] { 145, 12, 145, 139 }));
            }

            return true;
        }

        private void RenderNavigableTables(Due_OrderManDevice device, zennoLia.Tavolo master, int xLeft, int xRight, ref int yOffset, int buttonHeight, int maxY, ref bool somethingRendered)
        {
            List<KeyValuePair<int, int>> mappedKeysToTableIds = new List<KeyValuePair<int, int>>();
            device.PropertyBag["mappedKeysToTableIds"] = mappedKeysToTableIds;

            bool addMaster = device.TavoloId != Due_OrderManTavoloUtils.GetId(master);

            List<int> listSubtables = Due_OrderManTavoloUtils.GetListaIdSottoTavoliAttivi(master);

            if (listSubtables != null)
            {
                if (addMaster) listSubtables.Insert(0, Due_OrderManTavoloUtils.GetId(master));

                if (listSubtables.Count > 0)
                {
                    int availableHeight = maxY - yOffset;

                    int maxVisibleButtons = (int)Math.Floor(availableHeight / 15.0);

                    int numRenderedButtons = Math.Min(maxVisibleButtons, listSubtables.Count);

                    int renderedButtons = 0;

                    for (int i = 0; i < listSubtables.Count && renderedButtons < numRenderedButtons; i++)
                    {
                        int tableId = listSubtables[i];

                        if (tableId != device.TavoloId)
                        {
                            int displayedTableNumber = i + (addMaster ? 0 : 1);

                            string renderingKey = "RenderedNavigableTable_" + displayedTableNumber;

                            int key = 161 + displayedTableNumber;

                            string iconName = BUTTON_SUBTABLE_BASE_ICON + displayedTableNumber;

                            int y = yOffset + 15 * renderedButtons;

                            somethingRendered = RenderTableButton(device, xLeft, xRight, y, 18, renderingKey, key, iconName, somethingRendered);

                            renderedButtons++;

                            mappedKeysToTableIds.Add(new KeyValuePair<int, int>(key, tableId));
                        }

                        if (renderedButtons >= numRenderedButtons)
                            break;
                    }
                }
            }
        }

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
