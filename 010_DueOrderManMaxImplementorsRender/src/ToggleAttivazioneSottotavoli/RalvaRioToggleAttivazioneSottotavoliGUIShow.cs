/*
 * Draws the sub-table toggle screen. It shows a titled window with a prompt and a select button
 * that shows the stored room and table. It adds a back button and an OK button. The OK button
 * appears only when a table is stored, and its label depends on whether that table's sub-tables
 * are active.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.ToggleAttivazioneSottotavoli
{
    public sealed class RalvaRioToggleAttivazioneSottotavoliGUIShow : RalvaRioToggleAttivazioneSottotavoliGUIBase
    {
        public RalvaRioToggleAttivazioneSottotavoliGUIShow()
            : base()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled) { return false; }

            // Width and height default to 160; only width is passed to the button calls.
            int width = Due_HashtableUtils.SafeGet(parameters, Display.WidthParameterName, 160);
            int height = Due_HashtableUtils.SafeGet(parameters, Display.HeightParameterName, 160);

            Display.MessageWindow(GetLocalizedString("Title"));

            int actionsx = 18;

            Display.SetGraphicLocation(3, 3);
            Display.RenderMessage(GetLocalizedString("SelectTable"));

            // The select button is bound to the "lslb" list; its caption describes the stored room
            // and table, which may be null.
            Display.AddButton(width, BUTTON_SELECT_KEY, "...", "lslb", 08, 20, actionsx, RalvaRioTavoloUtils.GetSalaTavoloDescription(GetSala(device), GetTavolo(device), true));

            Display.AddButton(width, BUTTON_BACK_TO_OPZIONI_KEY, GetLocalizedString("GoBack"), 08, 123);

            zennoLia.Tavolo t = GetTavolo(device);
            // Without a stored table no OK button is drawn, so BUTTON_OK_KEY cannot be pressed.
            if (t != null)
            {
                // DAL.IsSottotavoliAttivi picks the label: Deactivate at x 76 if active, Activate
                // at x 84 otherwise, both at y 123.
                if (DAL.IsSottotavoliAttivi(t))
                {
                    Display.AddButton(width, BUTTON_OK_KEY, GetLocalizedString("Deactivate"), 76, 123);
                }
                else
                {
                    Display.AddButton(width, BUTTON_OK_KEY, GetLocalizedString("Activate"), 84, 123);
                }
            }

            Display.TouchEnable();

            return true;
        }
    }
}
