/*
 * Builds printer strings and reads fields from the Hashtable that terminal events carry.
 * ToPolyString turns integers into bytes through Due_ByteUtils and then turns the bytes into text
 * with the default code page. ToRectangleString passes it five corner points, with the first point
 * repeated at the end to close the outline. The getters look up fixed keys such as keyCode,
 * keyCodes, scanCode, closeReason, wedelCount and touchType, and most of them pass a caller-given
 * default to Due_HashtableUtils.SafeGet.
 */
using System.Collections;
using Due.Utils;

using EldaTor;
using System.Text;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Classe che contiene alcune funzioni di utilita' per la stampante DMP80 di OrderMan.
	/// </summary>
	public static class MelviTro
	{
		/// <summary>
		/// Converte un array di interi in una stringa PolyPrint
		/// </summary>
		/// <param name="args">Gli argomenti</param>
        /// <returns>Restituisce la stringa binaria PolyPrint</returns> 
		public static string ToPolyString(this int[] args)
		{
			// Due_ByteUtils.ToBytes decides how each integer maps to bytes. The result then goes
			// through the byte[] overload below.
			byte[] ret = Due_ByteUtils.ToBytes(args);
			return ToPolyString(ret);
		}

		/// <summary>
		/// Converte una stringa binaria in stringa PolyPrint
		/// </summary>
		/// <param name="args">Gli argomenti</param>
        /// <returns>Restituisce la stringa binaria PolyPrint</returns> 
		public static string ToPolyString(this byte[] args)
		{
			// On .NET Framework, Encoding.Default is the machine's ANSI code page, so byte values
			// above 127 turn into characters that depend on the system settings. The whole array
			// is converted, and a null array throws at args.Length.
			return Encoding.Default.GetString(args, 0, args.Length);
		}


        /// <summary>
        /// Converte le coordinate in una stringa che, se utilizzata come NAME in una funzione PolyPrint, stampa una linea di delimitazione rettangolare.
        /// </summary>
        /// <param name="x1">Coordinata X di inizio</param>
        /// <param name="y1">Coordinata Y di inizio</param>
        /// <param name="x2">Coordinata X di fine</param>
        /// <param name="y2">Coordinata Y di fine</param>
        /// <returns>Restituisce la stringa PolyPrint per stampare la riga rettangolare</returns>
        public static string ToRectangleString(int x1, int y1, int x2, int y2)
        {
            // Precalcola le coordinate del rettangolo
            return ToPolyString(new []{x1, y1, x2, y1, x2, y2, x1, y2, x1, y1});
        }

        /// <summary>
		/// Questo metodo ritorna i codici separati da spazi.
		/// </summary>
		/// <param name="val">La stringa di input</param>
		/// <returns>La stringa convertita</returns>
		public static string FormatCodes(string val)
		{
			// Each character of val is turned into its numeric code by Due_StringUtils, with a
			// single space placed between the codes.
			return Due_StringUtils.FromStringToIntCharCodes(val, " ");
		}

		/// <summary>
		/// Restituisce i codici tasti dell'evento OnKey.
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnKey</param>
		/// <returns>I codici tasti dell'evento OnKey</returns>
		public static string GetKeyCodes(Hashtable parameters)
		{
			// This is a direct indexer read with a cast. A missing key yields null, a value that
			// is not a string throws InvalidCastException, and a null table throws
			// NullReferenceException.
			return (string)parameters["keyCodes"];
		}

		/// <summary>
		/// Restituisce il codice tasto dell'evento OnKey.
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnKey</param>
		/// <param name="defaultVal">Il valore di default da usare se non presente il parametro keyCode</param>
		/// <returns>Il codice tasto dell'evento OnKey</returns>
		public static short GetSingleKeyCode(this Hashtable parameters, short defaultVal = -1)
		{
			return Due_HashtableUtils.SafeGet(parameters, "keyCode", defaultVal);
		}

		/// <summary>
		/// Restituisce il codice tasto dell'evento OnKey che è contenuto nella chiave keyCodes.
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnKey</param>
		/// <param name="defaultVal">Il valore di default da usare se non presente il parametro keyCodes</param>
		/// <returns>Il codice tasto dell'evento OnKey</returns>
		public static short GetSingleKeyCodeFromKeyCodes(Hashtable parameters, short defaultVal)
		{
			// The null default lets both a missing key and an empty string fall through to
			// defaultVal.
			string tmp = Due_HashtableUtils.SafeGet(parameters, "keyCodes", (string)null);
			if (tmp == null) return defaultVal;
			if (tmp.Length < 1) return defaultVal;

			// Only the first character counts, and its UTF-16 code is narrowed to short, so "A7"
			// gives 65. In an unchecked context, codes above 32767 wrap to negative values.
			return (short)tmp.ToCharArray()[0];
		}

		/// <summary>
		/// Restituisce il codice barre dell'evento OnKey.
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnKey</param>
		/// <param name="defaultVal">Il valore di default da usare se non presente il parametro scanCode</param>
		/// <returns>Il codice barre dell'evento OnKey</returns>
		public static short GetSingleScanCode(Hashtable parameters, short defaultVal)
		{
			// Reads the scanCode key as a number, while GetSingleScanCodeFromScanCodes reads the
			// first character of the scanCodes string.
			return Due_HashtableUtils.SafeGet(parameters, "scanCode", defaultVal);
		}

		/// <summary>
		/// Restituisce il tipo di chiusura della lista dell'evento OnDevClose.
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnDevClose</param>
		/// <param name="defaultVal">Il valore di default da usare se non presente il parametro closeReason</param>
		/// <returns>Code di chiusura dell'evento OnDevClose</returns>
		public static LIST_CLOSING_REASONS GetCloseReason(this Hashtable parameters, LIST_CLOSING_REASONS defaultVal = LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NOT_CLOSED_YET)
		{
			return Due_HashtableUtils.SafeGet(parameters, "closeReason", defaultVal);
		}

		/// <summary>
		/// Restituisce se la lista è stata chiusa o meno.
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnDevClose</param>
		/// <returns>Se la lista è stata chiusa i dati contengono un oggetto LIST_CLOSING_REASONS, altrimenti null</returns>
		public static bool HasCloseReason(Hashtable parameters)
		{
			// Presence is tested with an object default, so any non-null value stored under
			// closeReason counts, whatever its type.
			return Due_HashtableUtils.SafeGet(parameters, "closeReason", (object)null) != null;
		}

		/// <summary>
		/// Restituisce il codice barre dell'evento OnKey che è contenuto nella chiave scanCodes.
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnKey</param>
		/// <param name="defaultVal">Il valore di default da usare se non presente il parametro scanCodes</param>
		/// <returns>Il codice barre dell'evento OnKey</returns>
		public static short GetSingleScanCodeFromScanCodes(Hashtable parameters, short defaultVal)
		{
			string tmp = Due_HashtableUtils.SafeGet(parameters, "scanCodes", (string)null);
			if (tmp == null) return defaultVal;
			if (tmp.Length < 1) return defaultVal;

			// Works the same way as the keyCodes version: "1234" gives 49, the code of its first
			// character, and null or "" gives defaultVal.
			return (short)tmp.ToCharArray()[0];
		}

		/// <summary>
		/// Restituisce il numero di buffer utilizzati dall'evento OnWedel.
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnWedel</param>
		/// <param name="defaultVal">Il valore di default da usare se non presente il parametro wedelCount</param>
		/// <returns>Il numero di buffer dell'evento OnWedel</returns>
		public static short GetWedelCount(this Hashtable parameters, short defaultVal = 0)
		{
			// Uses the same SafeGet pattern as the key and scan codes, under the wedelCount key.
			return Due_HashtableUtils.SafeGet(parameters, "wedelCount", defaultVal);
		}

		/// <summary>
		/// Restituisce il tipo di tocco
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnTouch</param>
		/// <returns>Il tipo di tocco del dispositivo</returns>
		public static TOUCH_TYPES GetTouchType(Hashtable parameters)
		{
			// default(TOUCH_TYPES) is the enum value zero, whether or not a named member has that
			// value.
			return GetTouchType(parameters, default(TOUCH_TYPES));
		}

		/// <summary>
		/// Restituisce il tipo di tocco
		/// </summary>
		/// <param name="parameters">I parametri dell'evento OnTouch</param>
		/// <param name="defaultValue">Il valore di default da usare se non presente il parametro touchType</param>
		/// <returns>Il tipo di tocco del dispositivo</returns>
		public static TOUCH_TYPES GetTouchType(this Hashtable parameters, TOUCH_TYPES defaultValue)
		{
			return Due_HashtableUtils.SafeGet(parameters, "touchType", defaultValue);
		}
    }
}
