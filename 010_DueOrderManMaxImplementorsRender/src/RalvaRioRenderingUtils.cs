using System;
using System.Collections.Generic;
using zennoLia;
using log4net;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering
{
    public static class RalvaRioRenderingUtils
    {
        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioRenderingUtils));

        /// <summary>
        /// The text (or defaultIfNull) cut to length and padded with padChar: alignment 0 on the left, otherwise on the right.
        /// </summary>
        public static string ToString(this string src, string defaultIfNull, int length, int alignment, char padChar)
        {
            string text = src ?? defaultIfNull ?? string.Empty;
            if (text.Length > length)
                text = text.Substring(0, length);
            return alignment == 0 ? text.PadRight(length, padChar) : text.PadLeft(length, padChar);
        }

        public static class FontMode1
        {
            public static class Colors
            {
                /// <summary>
                /// Font Black on White Light background
                /// </summary>
                public const int BlackOnWhite = 1;

                /// <summary>
                /// Font Black on Gray background
                /// </summary>
                public const int BlackOnGray = 9;
                
                /// <summary>
                /// Font White on Black background
                /// </summary>
                public const int WhiteOnBlack = 4;
            }
            
            public static class Spacing
            {
                /// <summary>
                /// Proportional character spacing: variable on the selected Colors.
                /// </summary>
                public const int Proportional = 0;

                /// <summary>
                /// Fixed character spacing: 2 extra dots are added to each character, in addition
                /// to the normal spacing of the font.
                /// </summary>
                public const int Fixed = 64;
            }
        }

        public static class FontMode2
        {
            public static class Blinking
            {
                /// <summary>
                /// Blinking enabled for variants such as reverse, gray, colors and strong but not small or large
                /// </summary>
                public const int Enabled = 64;
                /// <summary>
                /// Blinking disabled for variants such as reverse, gray, colors and strong but not small or large
                /// </summary>
                public const int Disabled = 0;
            }
            public static class FontType
            {
                /// <summary>
                /// Small Text Font
                /// </summary>
                public const int TextSmall = 0;
                /// <summary>
                /// Large Text Font
                /// </summary>
                public const int TextBig = 1;
                /// <summary>
                /// Small Symbols Font
                /// </summary>
                public const int SymbolsSmall = 3;
                /// <summary>
                /// Large Symbols Font
                /// </summary>
                public const int SymbolsBig = 2;

                /// <summary>
                /// Single Height (not expanded in height)
                /// </summary>
                public const int SingleHeight = 0 + 0;
                /// <summary>
                /// Double Height (expansion of 1)
                /// </summary>
                public const int DoubleHeight = 4 + 0;
                /// <summary>
                /// Triple height (expansion of 2)
                /// </summary>
                public const int TripleHeight = 8 + 0;
                /// <summary>
                /// Quadruple height (expansion of 3)
                /// </summary>
                public const int QuadrupleHeight = 12 + 0;

                /// <summary>
                /// Single Width (Not expanded in width)
                /// </summary>
                public const int SingleWidth = 0 + 0;
                /// <summary>
                /// Double width (Expansion of 1)
                /// </summary>
                public const int DoubleWidth = 16 + 0;
                /// <summary>
                /// Triple width (Expansion of 2)
                /// </summary>
                public const int TripleWidth = 32 + 0;
                /// <summary>
                /// Quadruple width (Expansion of 3)
                /// </summary>
                public const int QuadrupleWidth = 48 + 0;

                public const int TextBigWidthPixels = 8;
                public const int TextBigHeightPixels = 14;
                public const int TextSmallWidthPixels = 6;
                public const int TextSmallHeightPixels = 8;
            }
            public static class Wrapping
            {
                /// <summary>
                /// Li parola che eccedono la lunghezza disponibile rimangono in linea
                /// </summary>
                public const int Enabled = 128;
                /// <summary>
                /// Le parole che eccedono la lunghezza disponibile vanno a capo
                /// </summary>
                public const int Disabled = 0;
            }
        }

        public static class FontMode3
        {
            public const int SuppressAutoCR = 4;
        }

        #region Character Render Lengths
        private static SortedDictionary<char, int> _charLengths = new SortedDictionary<char, int>();

        static RalvaRioRenderingUtils()
        {
            // Minuscole
            _charLengths.Add('a', 6);
            _charLengths.Add('b', 6);
            _charLengths.Add('c', 6);
            _charLengths.Add('d', 6);
            _charLengths.Add('e', 6);
            _charLengths.Add('f', 6);
            _charLengths.Add('g', 6);
            _charLengths.Add('h', 6);
            _charLengths.Add('i', 2);
            _charLengths.Add('j', 6);
            _charLengths.Add('k', 6);
            _charLengths.Add('l', 6);
            _charLengths.Add('m', 7);
            _charLengths.Add('n', 6);
            _charLengths.Add('o', 6);
            _charLengths.Add('p', 6);
            _charLengths.Add('q', 6);
            _charLengths.Add('r', 6);
            _charLengths.Add('s', 6);
            _charLengths.Add('t', 6);
            _charLengths.Add('u', 6);
            _charLengths.Add('v', 6);
            _charLengths.Add('w', 6);
            _charLengths.Add('x', 6);
            _charLengths.Add('y', 6);
            _charLengths.Add('z', 6);

            _charLengths.Add(' ', 2); // Spazio
            _charLengths.Add('?', 6); // Punto interrogativo
            _charLengths.Add('\'', 6); // Apostrofo
            _charLengths.Add('!', 2); // Esclamativo
            _charLengths.Add('&', 6); // &
            _charLengths.Add('$', 6);
            _charLengths.Add('è', 6);
            _charLengths.Add('é', 6);
            _charLengths.Add('.', 6);
            _charLengths.Add('-', 6);
            _charLengths.Add('_', 6);

            // Maiuscole
            _charLengths.Add('A', 7);
            _charLengths.Add('B', 7);
            _charLengths.Add('C', 7);
            _charLengths.Add('D', 7);
            _charLengths.Add('E', 7);
            _charLengths.Add('F', 7);
            _charLengths.Add('G', 7);
            _charLengths.Add('H', 7);
            _charLengths.Add('I', 7);
            _charLengths.Add('J', 7);
            _charLengths.Add('K', 7);
            _charLengths.Add('L', 7);
            _charLengths.Add('M', 7);
            _charLengths.Add('N', 7);
            _charLengths.Add('O', 7);
            _charLengths.Add('P', 7);
            _charLengths.Add('Q', 7);
            _charLengths.Add('R', 7);
            _charLengths.Add('S', 8);
            _charLengths.Add('T', 7);
            _charLengths.Add('U', 7);
            _charLengths.Add('V', 7);
            _charLengths.Add('W', 7);
            _charLengths.Add('X', 7);
            _charLengths.Add('Y', 7);
            _charLengths.Add('Z', 7);

            // Numbers (Same as Maiuscole)
            _charLengths.Add('0', 7);
            _charLengths.Add('1', 7);
            _charLengths.Add('2', 7);
            _charLengths.Add('3', 7);
            _charLengths.Add('4', 7);
            _charLengths.Add('5', 7);
            _charLengths.Add('6', 7);
            _charLengths.Add('7', 7);
            _charLengths.Add('8', 7);
            _charLengths.Add('9', 7);
        }
        #endregion

        private static Due_OrderManManagerMax _lazyOrderManManagerMax;

        /// <summary>
        /// Convenience frequently-used property.
        /// </summary>
        public static Due_OrderManManagerMax OrderManManagerMax
        {
            get
            {
                if (_lazyOrderManManagerMax == null)
                {
                    _lazyOrderManManagerMax = Due_ManagersPool.GetManager<Due_OrderManManagerMax>();
                }
                return _lazyOrderManManagerMax;
            }
        }

        public static int GetStringWidthPixels(string str)
        {
            if (str == null || str.Length == 0)
            {
                return 0;
            }
            else
            {
                int accumulatedLength = 0;
                foreach (char c in str)
                {
                    int charLength;
                    if (_charLengths.TryGetValue(c, out charLength))
                    {
                        accumulatedLength += charLength + 1; // Spacing between characters
                    }
                    else
                    {
                        accumulatedLength += 4; // Spacing between characters
                    }
                }
                return accumulatedLength;
            }
        }

        public static string GetBlankCharsToFillWidth(int pixelCount)
        {
            int blankCharWidth = _charLengths[' '] + 1;
            int charCount = (int)Math.Ceiling((double)pixelCount / blankCharWidth);
            return string.Empty.PadLeft(charCount);
        }

        public static void ForceRendering(Due_IOrderManDeviceGui gui, string componentName)
        {
            Due_OrderManWorkFlowComponent component = OrderManManagerMax.Components[componentName];
            Due_OrderManRenderingUtils.ForceRendering(gui, component.RenderingEngine);
        }
    }
}
