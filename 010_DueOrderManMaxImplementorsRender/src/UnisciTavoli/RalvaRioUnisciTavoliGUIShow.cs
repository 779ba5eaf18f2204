/*
 * Draws the merge-tables screen when rendering is enabled, and returns false otherwise. The screen
 * has a title, a prompt, two selection buttons each labelled with the description of its stored
 * room and table, a back button, and a Merge button drawn only when both tables are chosen. Both
 * selection buttons name the "lslb" list, which the HandleEvent step recognises.
 */
using System.Collections;
using Due.EasyPos;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.UnisciTavoli
{
    public sealed class RalvaRioUnisciTavoliGUIShow : RalvaRioUnisciTavoliGUIBase
    {
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (device.RenderingEnabled == false)
            {
                return false;
            }

            // The stored last-rendered order total is reset to an empty string.
            RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);

            // Width and height default to 160 when the parameters lack them.
            int width = parameters.SafeGet(Display.WidthParameterName, 160);
            int height = parameters.SafeGet(Display.HeightParameterName, 160);

            Display.MessageWindow(GetLocalizedString("Title"));

            // The first selection button sits at y 20, and the second one f = 22 lower, at y 42. d
            // = 18 is passed to each as a further layout argument.
            int currentY = 20;
            const int d = 18;
            const int f = 22;

            Display.SetGraphicLocation(3, 3);
            Display.RenderMessage(GetLocalizedString("SelectTables"));
            Display.AddButton(width, BUTTON_1_KEY, "...", "lslb", 8, currentY, d, RalvaRioTavoloUtils.GetSalaTavoloDescription(GetSala1(device), GetTavolo1(device), true));
            currentY += f;
            Display.AddButton(width, BUTTON_2_KEY, "...", "lslb", 8, currentY, d, RalvaRioTavoloUtils.GetSalaTavoloDescription(GetSala2(device), GetTavolo2(device), true));
            // The bottom row is fixed at y 123: the back button at x 8 and, when shown, the merge
            // button at x 84.
            currentY = 123;

            Display.AddButton(width, BUTTON_BACK_TO_OPZIONI_KEY, GetLocalizedString("GoBack"), 8, currentY, 0);

            // Merge appears only when both slots hold a table, which keeps HandleEvent's OK case
            // from running with a missing table.
            if (GetTavolo1(device) != null && GetTavolo2(device) != null)
            {
                Display.AddButton(width, BUTTON_OK_KEY, GetLocalizedString("Merge"), 84, currentY, 0);
            }

            Display.TouchEnable();

            return true;
        }
    }
}
