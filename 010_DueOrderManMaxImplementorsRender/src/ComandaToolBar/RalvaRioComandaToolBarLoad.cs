/*
 * Builds the order toolbar on a device: it loads the toolbar icons, records each enabled button as
 * a rendering macro and a touch macro stacked from the top, and writes the family-group and marcia
 * lists. Key codes, macros and list names come from the shared base class and are the same ones
 * the event handler tests. Both lists put a title at row 0, which the handler relies on when it
 * turns a touched row into a group number or turn index.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaToolBar
{
    using Due.OrderMan.Core;
    using Due.OrderMan.Turni;
    using System.Collections;
    using System.Collections.Generic;

    public sealed class RalvaRioComandaToolBarLoad : RalvaRioComandaToolBarBase
    {
        private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioComandaToolBarLoad));

        #region Instance

        #endregion

        #region IOrderManRenderingCommand + IOrderManDisplayUser members

        /// <see cref="Due.OrderMan.Core.Due_IOrderManCommand.Execute"/>
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            // Icons are loaded whether or not their buttons are shown.
            Display.LoadIconFile(device, "GoToPrintDocumentWindow.om.icon", true, BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_ICON);
            Display.LoadIconFile(device, "ImmediatePrintDocument1.om.icon", true, BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_ICON);
            Display.LoadIconFile(device, "PrintOrder.om.icon", true, BUTTON_PRINT_ORDER_ICON);
            Display.LoadIconFile(device, "ChangePrice.om.icon", true, BUTTON_CHANGE_PRICE_ICON);
            Display.LoadIconFile(device, "MoveOrderRows.om.icon", true, BUTTON_MOVE_ROWS_ON_TABLE_ICON);

            Display.LoadIconFile(device, "Blank.om.icon", true, BLANK_ICON);
            
            // Six sub-table icons, SubTable_0 to SubTable_5, are loaded at consecutive ids
            // starting at BUTTON_SUBTABLE_BASE_ICON.
            for (int i = 0; i < 6; i++)
			{
                Display.LoadIconFile(device, "SubTable_" + i + ".om.icon", true, BUTTON_SUBTABLE_BASE_ICON + i);
			}
    
            // Buttons are stacked downward from yStartOffset at xLeft, and each shown button moves
            // y by buttonHeight. For example, with only print order and move rows shown, they sit
            // at yStartOffset and yStartOffset + buttonHeight.
            int y = yStartOffset;
            if (ShowGoToPrintDocumentWindowToolButton)
            {
                // Each button uses two macro sessions, one for drawing its icon and one for the
                // touch rectangle that maps its area to the button's key code. Each session is
                // closed before the next one opens.
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _goToPrintDocumentWindowToolButtonRenderingMacro);
                Display.SetGraphicLocation(xLeft, y);
                Display.ExtGraphicsShowIcon(BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_ICON, 1, BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_KEY, 24, 0, "");
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _goToPrintDocumentWindowToolButtonTouchMacro);
                Display.TouchRect(BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_KEY, xLeft, y, xLeft + buttonWidth, y + buttonHeight, 24, 0, "");
                Channel.CloseDeviceForMacro(device);

                y += buttonHeight;
            }
            // Unlike the handler, which also accepts a parameter flag, this button is drawn only
            // when it is configured and given a non-negative document index.
            if (ShowImmediatePrintDocument1ToolButton && ImmediatePrintDocument1ToolButtonIndex >= 0)
            {
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _immediatePrintDocumentWindowToolButtonRenderingMacro);
                Display.SetGraphicLocation(xLeft, y);
                Display.ExtGraphicsShowIcon(BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_ICON, 1, BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_KEY, 24, 0, "");
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _immediatePrintDocumentWindowToolButtonTouchMacro);
                Display.TouchRect(BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_KEY, xLeft, y, xLeft + buttonWidth, y + buttonHeight, 24, 0, "");
                Channel.CloseDeviceForMacro(device);

                y += buttonHeight;
            }
            if (ShowPrintOrderToolButton)
            {
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _printOrderWindowToolButtonRenderingMacro);
                Display.SetGraphicLocation(xLeft, y);
                Display.ExtGraphicsShowIcon(BUTTON_PRINT_ORDER_ICON, 1, BUTTON_PRINT_ORDER_KEY, 24, 0, "");
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _printOrderWindowToolButtonTouchMacro);
                Display.TouchRect(BUTTON_PRINT_ORDER_KEY, xLeft, y, xLeft + buttonWidth, y + buttonHeight, 24, 0, "");
                Channel.CloseDeviceForMacro(device);

                y += buttonHeight;
            }
            
            if (ShowMoveRowsOnTableToolButton)
            {
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _moveRowsWindowToolButtonRenderingMacro);
                Display.SetGraphicLocation(xLeft, y);
                Display.ExtGraphicsShowIcon(BUTTON_MOVE_ROWS_ON_TABLE_ICON, 1, BUTTON_MOVE_ROWS_ON_TABLE_KEY, 24, 0, "");
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _moveRowsWindowToolButtonTouchMacro);
                Display.TouchRect(BUTTON_MOVE_ROWS_ON_TABLE_KEY, xLeft, y, xLeft + buttonWidth, y + buttonHeight, 24, 0, "");
                Channel.CloseDeviceForMacro(device);

                y += buttonHeight;
            }
            #region FamilyGrouping
            // The family list is written only when more than one group is configured.
            if (UseFamilyGrouping && FamilyGroupCount > 1)
            {
                LoadListFamiglieRaggruppamento(device);
            }
            #endregion

            #region Marce
            if (UsaMarce)
            {
                LoadListMarce(device);
            }
            #endregion


            return true;
        }

        /// <summary>
        /// Row 0 is the title and rows 1 to FamilyGroupCount read "Famiglia i", so a touched row
        /// index equals the group number. For example, with 3 groups the rows are title, Famiglia
        /// 1, Famiglia 2, Famiglia 3. Each row ends with '\r'.
        /// </summary>
        private void LoadListFamiglieRaggruppamento(Due_OrderManDevice device)
        {
            //List
            Display.ListfileOpen(LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_ATTIVA);
            Display.SetListType(0, 0, 0, 0);

            Display.PrintOEM(base.GetLocalizedString("Title") + '\r');
            for (int i = 1, count = FamilyGroupCount; i <= count; i++)
            {
                Display.PrintOEM(base.GetLocalizedString("Famiglia") + " " + i.ToString() + '\r');
            }
            Display.ListfileClose();
            // Adds BUTTON_CHANGE_ACTIVE_FAMILY_GROUP_KEY to the device's KeyCodesForLists.
            device.KeyCodesForLists.Add(BUTTON_CHANGE_ACTIVE_FAMILY_GROUP_KEY);
        }

        /// <summary>
        /// Rows after the title follow the order of TurniManager.Turni, so the handler subtracts
        /// one from the touched row to get the turn position. For example, row 1 is the first turn,
        /// position 0.
        /// </summary>
        private void LoadListMarce(Due_OrderManDevice device)
        {
            //List
            Display.ListfileOpen(LIST_NAME_MARCE);
            Display.SetListType(0, 0, 0, 0);

            Display.PrintOEM(base.GetLocalizedString("Title") + '\r');
            foreach (RalvaRioTurno turno in TurniManager.Turni)
            {
                Display.PrintOEM(turno.Name + '\r');
            }
            Display.ListfileClose();
            // Adds BUTTON_PRINT_MARCIA_KEY to the device's KeyCodesForLists.
            device.KeyCodesForLists.Add(BUTTON_PRINT_MARCIA_KEY);
        }
        #endregion
    }
}
