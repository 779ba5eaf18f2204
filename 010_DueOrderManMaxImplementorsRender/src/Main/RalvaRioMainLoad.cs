/*
 * Prepares the main screen: it loads the header and footer icon files, then records two macros on
 * the device. The header macro draws its icon at the top. The footer macro draws its icon at y
 * 126, the localized options label, and two touch areas sending codes 109 and 155. The show
 * command later replays these macros.
 */
using System.Collections;

using log4net;

using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.Main
{
    public sealed class RalvaRioMainLoad : RalvaRioMainBase
    {
        public RalvaRioMainLoad()
        {            
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            Display.LoadIconFile(device, "header.om.icon", true, HEADER_ICON);
            Display.LoadIconFile(device, "footer.om.icon", true, FOOTER_ICON);

            /////////////////////////////
            //INIT HEADER
            Channel.OpenDeviceForMacro(device);
            // Calls between OpenDeviceForMacro and CloseDeviceForMacro are recorded under the
            // given holder, so each open must be closed before the next macro starts.
            Channel.AddMacro(device, _renderHeaderMacro);

            Display.SetGraphicLocation(0, 0);
            Display.ExtGraphicsShowIcon(HEADER_ICON, 1, 0, 0, 0, "");

            Channel.CloseDeviceForMacro(device);
            //END HEADER

            /////////////////////////////
            //INIT FOOTER
            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _renderFooterMacro);

            Display.SetGraphicLocation(0, 126);
            Display.ExtGraphicsShowIcon(FOOTER_ICON, 1, 0, 0, 0, "");

            // Font attributes are passed as summed values; here they reduce to 4, 0 and 4.
            Display.FontProp(device, 4 + 0 + 0 + 0, 0 + 0 + 0 + 0 + 0, 4);
            Display.RenderMessage((object)GetLocalizedString("OptionsButton"), false, 2, 126 + 4);            

            //Options button
            Display.TouchRect(BUTTON_OPTIONS_KEY, 0, 126, 40, 142, 24, 0, "");

            //Not show button
            Display.TouchRect(155, 42, 126, 66, 160, 24, 0, "");
            
            Channel.CloseDeviceForMacro(device);
            //END FOOTER
            
            return true;
        }
    }
}
