/*
 * Records the drawing sequences the total display needs as static macros. Two clear the money area
 * by printing 16 spaces: one at (70,130) for the double-currency layout and one at (69,126) for
 * the single one. Two set the matching fonts, and one registers the print-order touch rectangle.
 * Each Open/AddMacro/Close bracket ties the display calls inside it to one macro owner, which must
 * be recorded before the show step replays it.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaTotale
{
    using System.Collections;
    using Due.OrderMan.Core;

    public sealed class RalvaRioComandaTotaleLoad : RalvaRioComandaTotaleBase
    {
        public RalvaRioComandaTotaleLoad()
            : base() { }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _cleanDoubleMoneyMacro);
            Display.SetGraphicLocation(70, 130);
            Display.FontProp(device, 68, 0, 4);
            Display.PrintOEM(new string(' ', 16));
            Channel.CloseDeviceForMacro(device);

            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _cleanSingleMoneyMacro);
            Display.SetGraphicLocation(69, 126);
            Display.FontProp(device, 68, 1, 4);
            Display.PrintOEM(new string(' ', 16));
            Channel.CloseDeviceForMacro(device);

            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _singleMoneyFontPropMacro);
            Display.FontProp(device, 4, 1, 4);
            Channel.CloseDeviceForMacro(device);

            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _doubleMoneyFontPropMacro);
            Display.FontProp(device, 4, 0, 4);
            Channel.CloseDeviceForMacro(device);

            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, _printOrderButtonMacro);
            Display.TouchRect(BUTTON_PRINT_ORDER_KEY, 68, 125, 145, 160, 24, 0, "");
            Channel.CloseDeviceForMacro(device);
            
            return true;
        }
    }
}
