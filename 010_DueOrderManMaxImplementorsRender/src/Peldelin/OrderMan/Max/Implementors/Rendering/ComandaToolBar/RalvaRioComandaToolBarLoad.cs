namespace Peldelin.OrderMan.Max.Implementors.Rendering.ComandaToolBar
{
    using Peldelin.OrderMan.Core;
    using Peldelin.OrderMan.Turni;
    using System.Collections;
    using System.Collections.Generic;

    public sealed class RalvaRioComandaToolBarLoad : RalvaRioComandaToolBarBase
    {
        private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioComandaToolBarLoad));

        #region Instance

        #endregion

        #region IOrderManRenderingCommand + IOrderManDisplayUser members

        /// <see cref="Peldelin.OrderMan.Core.Peldelin_IOrderManCommand.Execute"/>
        public override bool Execute(Peldelin_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            Display.LoadIconFile(device, "GoToPrintDocumentWindow.om.icon", true, BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_ICON);
            Display.LoadIconFile(device, "ImmediatePrintDocument1.om.icon", true, BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_ICON);
            Display.LoadIconFile(device, "PrintOrder.om.icon", true, BUTTON_PRINT_ORDER_ICON);
            Display.LoadIconFile(device, "ChangePrice.om.icon", true, BUTTON_CHANGE_PRICE_ICON);
            Display.LoadIconFile(device, "MoveOrderRows.om.icon", true, BUTTON_MOVE_ROWS_ON_TABLE_ICON);

            Display.LoadIconFile(device, "Blank.om.icon", true, BLANK_ICON);
            
            for (int i = 0; i < 6; i++)
			{
                Display.LoadIconFile(device, "SubTable_" + i + ".om.icon", true, BUTTON_SUBTABLE_BASE_ICON + i);
			}
    
            int y = 31;
            if (ShowGoToPrintDocumentWindowToolButton)
            {
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _goToPrintDocumentWindowToolButtonRenderingMacro);
                Display.SetGraphicLocation(BUTTON_X, y);
                Display.ExtGraphicsShowIcon(BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_ICON, 1, BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_TOUCH_KEY, 24);
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _goToPrintDocumentWindowToolButtonTouchMacro);
                Display.TouchRect(BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_TOUCH_KEY, BUTTON_X, y, BUTTON_X + BUTTON_W, y + BUTTON_H, 24);
                Channel.CloseDeviceForMacro(device);

                y += BUTTON_H;
            }
            if (ShowImmediatePrintDocument1ToolButton && ImmediatePrintDocument1ToolButtonIndex >= 0)
            {
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _immediatePrintDocumentWindowToolButtonRenderingMacro);
                Display.SetGraphicLocation(BUTTON_X, y);
                Display.ExtGraphicsShowIcon(BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_ICON, 1, BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_TOUCH_KEY, 24);
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _immediatePrintDocumentWindowToolButtonTouchMacro);
                Display.TouchRect(BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_TOUCH_KEY, BUTTON_X, y, BUTTON_X + BUTTON_W, y + BUTTON_H, 24);
                Channel.CloseDeviceForMacro(device);

                y += BUTTON_H;
            }
            if (ShowPrintOrderToolButton)
            {
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _printOrderWindowToolButtonRenderingMacro);
                Display.SetGraphicLocation(BUTTON_X, y);
                Display.ExtGraphicsShowIcon(BUTTON_PRINT_ORDER_ICON, 1, BUTTON_PRINT_ORDER_TOUCH_KEY, 24);
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _printOrderWindowToolButtonTouchMacro);
                Display.TouchRect(BUTTON_PRINT_ORDER_TOUCH_KEY, BUTTON_X, y, BUTTON_X + BUTTON_W, y + BUTTON_H, 24);
                Channel.CloseDeviceForMacro(device);

                y += BUTTON_H;
            }
            
            if (ShowMoveRowsOnTableToolButton)
            {
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _moveRowsWindowToolButtonRenderingMacro);
                Display.SetGraphicLocation(BUTTON_X, y);
                Display.ExtGraphicsShowIcon(BUTTON_MOVE_ROWS_ON_TABLE_ICON, 1, BUTTON_MOVE_ROWS_ON_TABLE_TOUCH_KEY, 24);
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, _moveRowsWindowToolButtonTouchMacro);
                Display.TouchRect(BUTTON_MOVE_ROWS_ON_TABLE_TOUCH_KEY, BUTTON_X, y, BUTTON_X + BUTTON_W, y + BUTTON_H, 24);
                Channel.CloseDeviceForMacro(device);

                y += BUTTON_H;
            }
            #region FamilyGrouping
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

        private void LoadListFamiglieRaggruppamento(Peldelin_OrderManDevice device)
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
            device.KeyCodesForLists.Add(BUTTON_FAMIGLIE_RAGGRUPPAMENTO_KEY);
        }

        private void LoadListMarce(Peldelin_OrderManDevice device)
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
            device.KeyCodesForLists.Add(BUTTON_MARCE_KEY);
        }
        #endregion
    }
}
