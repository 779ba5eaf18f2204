/*
 * Records the password keyboard as a macro on the device. It reads layout and font options from
 * the parameters with defaults and caps the input length to the characters that fit across the
 * width. It then draws a titled window with a double rule, letter buttons six per row, digit
 * buttons five per row, a row of command buttons and a back button, and finally starts string
 * input.
 */
using System.Collections;

using log4net;

using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.PasswordKeyboard
{
    public sealed class RalvaRioPasswordKeyboardLoad : RalvaRioPasswordKeyboardBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioPasswordKeyboardLoad));
        
        public RalvaRioPasswordKeyboardLoad()
        {

        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Width defaults to 160; it bounds the rules and the input length.
            int width = Due_HashtableUtils.SafeGet(parameters, Display.WidthParameterName, 160);
            Due_HashtableUtils.SafeGet(parameters, Display.HeightParameterName, 160);

            int lineHeight = Due_HashtableUtils.SafeGet(parameters, "lineHeight", 15);

            int fontWidth = Due_HashtableUtils.SafeGet(parameters, "fontWidth", 8);

            int foreColor = Due_HashtableUtils.SafeGet(parameters, "foreColor", 1);
            int backColor = Due_HashtableUtils.SafeGet(parameters, "backColor", 0);

            int overWriteMode = Due_HashtableUtils.SafeGet(parameters, "overWriteMode", 0);
            int proportionalSpacing = Due_HashtableUtils.SafeGet(parameters, "proportionalSpacing", 0);

            int fontType = Due_HashtableUtils.SafeGet(parameters, "fontType", 1);

            int heightMultiplier = Due_HashtableUtils.SafeGet(parameters, "heightMultiplier", 0);
            int widthMultiplier = Due_HashtableUtils.SafeGet(parameters, "widthMultiplier", 0);
            int blinkDis = Due_HashtableUtils.SafeGet(parameters, "BlinkDis", 0);
            int wrapMode = Due_HashtableUtils.SafeGet(parameters, "wrapMode", 0);

            int inputMaxLength = Due_HashtableUtils.SafeGet(parameters, "inputMaxLength", 22);

            string windowTitle = Due_HashtableUtils.SafeGet(parameters, "windowTitle", GetLocalizedString("Title"));
            
            int decimalpoint = Due_HashtableUtils.SafeGet(parameters, "decimalpoint", 44);
            int okCode = Due_HashtableUtils.SafeGet(parameters, "okCode", 17);

            // With width 160 and font width 8 only 20 characters fit, so the default 22 becomes
            // 20; a fontWidth of 0 throws DivideByZeroException.
            if (inputMaxLength >= width / fontWidth)
                inputMaxLength = width / fontWidth;

            RenderLoadMessage(device, msg);

            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, this);

            Display.MessageWindow(windowTitle);

            int offset = 20;

            Display.poly(1, MelviTro.ToPolyString(new int[] { 0, offset, width, offset }));
            Display.poly(1, MelviTro.ToPolyString(new int[] { 0, offset + 2, width, offset + 2 }));

            Display.TouchReset();

            offset = 24;

            Display.SetGraphicLocation(0, offset);
            // With the default values the two summed attribute arguments are both 1.
            Display.FontProp(device, foreColor + backColor + overWriteMode + proportionalSpacing, fontType + heightMultiplier + widthMultiplier + blinkDis + wrapMode, 4);

            //Maiuscole
            offset = LoadButtons(device, "ABCDEFGHIJKLMNOPQRSTUVWXYZ".ToCharArray(), 6, lineHeight, 1, offset);

            // With lineHeight 15 the 26 letters fill rows at 24, 39, 54, 69 and 84, so adding 15
            // puts the digits at 99.
            offset = offset + 15;
            //Numeri
            offset = LoadButtons(device, "1234567890".ToCharArray(), 5, lineHeight, 1, offset);

            // The two digit rows sit at 99 and 114, so the command row lands at y 129.
            offset = offset + 15;            

            DrawCommandButtons(offset, decimalpoint, okCode);

            // The back button sends code 31, which the event command treats as clearing the
            // buffer.
            Display.SetGraphicLocation(83, 84);
            Display.TouchButton(3, 31, 16, 0, "", GetLocalizedString("GoBack"));

            Display.TouchEnable();
            Display.flushkeyboard();

            Display.getstring(2, 2, inputMaxLength);

            Channel.CloseDeviceForMacro(device);
            return true;
        }

        /// <summary>
        /// Draws one row at y: a blank button sending 32, a button sending and showing decimalpoint
        /// (a comma for the default 44), backspace 254, clear 255, then after a small shift an OK
        /// button sending okCode.
        /// </summary>
        private void DrawCommandButtons(int y, int decimalpoint, int okCode)
        {
            //Blank button
            Display.SetGraphicLocation(0, y);
            Display.TouchButton(3, 32, 0, 0, "", "  ");

            //Decimalpoint button
            Display.TouchButton(3, decimalpoint, 0, 0, "", ((char)decimalpoint).ToString());

            //Backspace button
            Display.TouchButton(3, 254, 0, 0, "", ((char)17).ToString());

            //Cancel button
            Display.TouchButton(3, 255, 0, 0, "", "CL");

            Display.GraphicLocateRel(2, 0);
            Display.TouchButton(3, okCode, 16, 0, "", "OK");
        }

        /// <summary>
        /// Draws one touch button per character, each sending that character's code. A new row
        /// starts every characterPerLine buttons at yOffset plus row index times lineHeight. It
        /// returns the y of the last row started, or yOffset when the array is empty.
        /// </summary>
        private int LoadButtons(Due_OrderManDevice device, char[] characters, int characterPerLine, int lineHeight, int xOffset, int yOffset)
        {
            // Local counter, so each call counts its buttons from zero.
            int charCounter = 0;
            int lineCounter = 0;
            int y = yOffset;

            for (int i = 0; i < characters.Length; i++)
            {
                char c = characters[i];

                int touchMode = c;

                if (i % characterPerLine == 0)
                {
                    y = yOffset + (lineCounter * lineHeight);
                    Display.SetGraphicLocation(xOffset, y);
                    lineCounter++;
                }

                Display.TouchButton(3, touchMode, 0, 0, "", c.ToString());

                charCounter++;
                // After every device.MacroLength buttons the macro is reopened for this command
                // and the count restarts.
                if (charCounter >= device.MacroLength)
                {
                    Channel.OpenDeviceForMacro(device);
                    Channel.AddMacro(device, this);

                    charCounter = 0;
                }
            }

            return y;
        }
    }
}
