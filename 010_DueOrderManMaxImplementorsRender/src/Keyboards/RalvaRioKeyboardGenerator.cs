using System;
using Due.OrderMan.Core;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.Keyboards {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioKeyboardGenerator"/>
    ///</summary>
    public abstract class RalvaRioKeyboardGenerator : RalvaRioCommandBase {
        static ILog _log = LogManager.GetLogger(typeof (RalvaRioKeyboardGenerator));

        /// <summary>
        /// Costruttore
        /// </summary>
        protected RalvaRioKeyboardGenerator() {
        }

        /// <summary>
        /// Crea la tastiera per <b>OrderManMaxDevice</b> e restituisce tra parametri il'ultima linea disegnata
        /// </summary>
        /// <param name="characters">I caratteri da stampare a video</param>
        /// <param name="characterPerLine">Il numero di caratteri per linea</param>
        /// <param name="lineHeight">L'altezza della linea di stampa dei tasti della tastiera</param>
        /// <param name="xOffset">Lo scostamento in termini di ascisse</param>
        /// <param name="yOffset">Lo scostamento in termini di ordinate</param>
        /// <param name="format">Stringa di formattazione che permette di avere nei tasti della tastiera una stampa del tipo X</param>
        protected virtual int LoadKeyboardButtons(Due_OrderManDevice device, Char[] characters, int characterPerLine, int lineHeight, int xOffset, int yOffset, String format) {
            Int32 structSize = 0;
            Int32 i = 0;
            Int32 lineY = yOffset;
            for (int x = 0; x < characters.Length; x++) {
                Char c = characters[x];
                int touchCode = c;
                if (x % characterPerLine == 0) {
                    lineY = yOffset + i * lineHeight;
                    Display.SetGraphicLocation(xOffset, lineY);
                    i++;
                }
                String str = String.Format(format, c.ToString());
                Display.TouchButton(3, touchCode, 0, 0, "", str);
                structSize += str.Length;
                if (structSize >= device.MacroLength) {
                    Channel.OpenDeviceForMacro(device);
                    Channel.AddMacro(device,this);
                    structSize = 0;
                }
            }
            return lineY;
        }
    }
}
