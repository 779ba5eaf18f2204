/*
 * Draws a numeric keypad with decimal-point and minus keys on the device inside one macro. The
 * macro is opened, given this command, filled with lines, the digit grid and the extra keys, and
 * then closed. Layout and font values come from the parameters, with defaults for a 160-pixel-wide
 * screen. Digit placement is left to LoadKeyboardButtons, whose returned row position anchors the
 * decimal-point and minus keys. The back, clear and OK rows are placed below that.
 */
using System;
using System.Collections;
using Due.OrderMan.Core;
using Due.Utils;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.Keyboards {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioNumericDecimalNegativeKeyboardLoad"/>
    ///</summary>
    public class RalvaRioNumericDecimalNegativeKeyboardLoad : RalvaRioKeyboardGenerator {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioNumericDecimalNegativeKeyboardLoad() {
        }

        ///<summary>
        /// Esegue la logica di render con keyboard
        ///</summary>
        ///<param name="device">la periferica sulla quale innestare il file di dati</param>
        ///<param name="msg">il messaggio che verrà visualizzato</param>
        ///<param name="parameters">i parametri aggiuntivi</param>
        ///<returns>Vero se l'operazione è andata a buon fine, Falso altrimenti</returns>
        public override Boolean Execute(Due_OrderManDevice device, String msg, Hashtable parameters) {
            // When no size is passed, a 160 by 160 screen is assumed.
            Int32 screenWidth = Due_HashtableUtils.SafeGet<Int32>(parameters, Display.WidthParameterName, 160);
            Int32 screenHeight = Due_HashtableUtils.SafeGet<Int32>(parameters, Display.HeightParameterName, 160);

            // This is the vertical step between digit rows in LoadKeyboardButtons.
            int lineHeight = Due_HashtableUtils.SafeGet<Int32>(parameters, "lineHeight", 15);
            // Here it is used only to bound inputMaxLength by how many characters fit across the
            // screen.
            int fontWidth = Due_HashtableUtils.SafeGet<Int32>(parameters, "fontWidth", 8);

            //Proprietà del font
            int foreColor = Due_HashtableUtils.SafeGet<Int32>(parameters, "foreColor", (int)enu_FONT_COLOR.CL_BLACK);
            // These font attributes are added together later into the two FontProp arguments, so
            // each default is one enum value.
            int backColor = Due_HashtableUtils.SafeGet<Int32>(parameters, "backColor", (int)enu_BACKGROUND_COLOR.CL_WHITE);
            int overWriteMode = Due_HashtableUtils.SafeGet<Int32>(parameters, "overWriteMode", 0);
            int proportionalSpacing = Due_HashtableUtils.SafeGet<Int32>(parameters, "proportionalSpacing", 0);
            int fontType = Due_HashtableUtils.SafeGet<Int32>(parameters, "fontType", (int)enu_FONT_TYPE.FT_INCLUSIVE);
            int heightMultiplier = Due_HashtableUtils.SafeGet<Int32>(parameters, "heightMultiplier", (int)enu_HEIGHT_MULTIPLIER.HM_0);
            int widthMultiplier = Due_HashtableUtils.SafeGet<Int32>(parameters, "widthMultiplier", (int)enu_WIDTH_MULTIPLIER.WM_0);
            int blinkDis = Due_HashtableUtils.SafeGet<Int32>(parameters, "BlinkDis", (int)enu_BLINK.BLINK_ON);
            int wrapMode = Due_HashtableUtils.SafeGet<Int32>(parameters, "wrapMode", (int)enu_WRAPPING.WRAPPING_OFF);

            // With the defaults, 22 is reduced below to 160 / 8 = 20.
            int inputMaxLength = Due_HashtableUtils.SafeGet<Int32>(parameters, "inputMaxLength", 22);
            // The key code is the character itself, and the button label is that same character.
            int decimalPointChar = Due_HashtableUtils.SafeGet<Int32>(parameters, "decimalpoint", (int)',');
            int minusChar = Due_HashtableUtils.SafeGet<Int32>(parameters, "minus", (int)'-');
            // This is the code sent by the OK button, which is created as an exit button.
            int okCode = Due_HashtableUtils.SafeGet<Int32>(parameters, "okCode", (int)enu_EXIT_KEYS.KEY_OK);

            // The bound is 20 with the default width and font width.
            if (inputMaxLength >= screenWidth / fontWidth) {
                inputMaxLength = screenWidth / fontWidth;
            }

            //Render del messaggio di load
            RenderLoadMessage(device, msg);
            // The macro must be open and hold this command before drawing. LoadKeyboardButtons may
            // send and reopen it once the drawn text reaches device.MacroLength.
            Channel.OpenDeviceForMacro(device);
            Channel.AddMacro(device, this);

            //Definizione degli offset
            int currentY = 20;

            // The two separator lines at y 20 and y 22 span the full screen width.
            Display.poly((Int32)enu_POLY_LINES_COLOR.cl_Black, MelviTro.ToPolyString(new[] { 0, currentY, screenWidth, currentY }));
            Display.poly((Int32)enu_POLY_LINES_COLOR.cl_Black, MelviTro.ToPolyString(new[] { 0, currentY + 2, screenWidth, currentY + 2 }));
            //Reset dello stato
            Display.TouchReset();
            // Buttons start just below the separator lines.
            currentY = 24;

            //Setta la locazione
            Display.SetGraphicLocation(0, currentY);
            //Setta il font
            Display.FontProp(device, foreColor + backColor + overWriteMode + proportionalSpacing, fontType + heightMultiplier + widthMultiplier + blinkDis + wrapMode, 4);

            //Carica la matrice di 3xN tasti
            currentY = LoadKeyboardButtons(device, "7894561230".ToCharArray(), 3, lineHeight, 43, currentY, "{0}");

            //Carica i pulsanti liberi
            Display.SetGraphicLocation(95, currentY);
            // With ten digits at three per row, the rows start at y 24, 39, 54 and 69, so 69 is
            // returned. The "0" sits alone on that row at x 43, with '-' at x 69 and the decimal
            // point at x 95 beside it.
            Display.TouchButton(3, decimalPointChar, 0, 0, "", ((Char)decimalPointChar).ToString());
            Display.SetGraphicLocation(69, currentY);
            Display.TouchButton(3, minusChar, 0, 0, "", ((Char)minusChar).ToString());

            // At y 89, the back and clear keys are placed side by side starting from x 52.
            currentY += 20;
            Display.SetGraphicLocation(52, currentY);
            Display.TouchButton(3, (Int32)enu_SPECIAL_KEYS.KEY_BACK, 0, 0, "", '\u0011'.ToString());
            Display.TouchButton(3, (Int32)enu_SPECIAL_KEYS.KEY_CLEAR, 0, 0, "", "CL");

            // At y 109, the OK button sits alone on the last row.
            currentY += 20;
            Display.SetGraphicLocation(48, currentY);
            Display.TouchButton(3, okCode, (Int32)enu_TYPE_BUTTON.BUT_EXIT, 0, "", "  OK  ");
            // This closes the macro opened above, ending the drawing sequence.
            Channel.CloseDeviceForMacro(device);
            return true;
        }
    }
}
