/*
 * Draws the storage-problem dialog: a titled message window, the Ignore and back buttons, a
 * separator line and the problems stored on the device, then enables touch input. Nothing is drawn
 * when rendering is disabled.
 */
using System.Collections;
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;

namespace Due.OrderMan.Max.Implementors.Rendering.ProblemiGiacenze
{
    public sealed class RalvaRioProblemiGiacenzeGUIShow : RalvaRioProblemiGiacenzeGUIBase
    {
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled)
            {
                return false;
            }

            int x0;

            // The width parameter, default 160, is passed as the first argument of both buttons
            // and of the separator line.
            x0 = parameters.SafeGet(Display.WidthParameterName, 160);
            parameters.SafeGet(Display.HeightParameterName, 160);

            Display.MessageWindow(GetLocalizedString("Title"));

            Display.AddButton(x0, BUTTON_PROCEDI_KEY, GetLocalizedString("Ignore"), 2, 3, 0);
            Display.AddButton(x0, BUTTON_BACK_TO_COMANDA_KEY, GetLocalizedString("GoBackToOrder"), 85, 3, 0);

            Display.RenderHorizontalLine(x0, 18);

            // The problems come from the StorageProblems entry of the device property bag; a
            // missing entry, or one of another type, skips the text.
            var problems = device.PropertyBag["StorageProblems"] as Due_OrderManStatiAggiuntaPietanzeList;
            if (problems != null)
            {
                Display.FontProp(device, 1, 0, 4);
                Display.RenderMessage(problems.GetProblems(), false, 2, 22);
                Display.FontProp(device, 1, 1, 4);
            }

            Display.TouchEnable();

            return true;
        }
    }
}
