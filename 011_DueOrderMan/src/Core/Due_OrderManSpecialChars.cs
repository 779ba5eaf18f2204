/*
 * Holds the control characters and punctuation used to build command strings, such as line
 * terminators, separators and shift codes. CR is also provided as a ready-made one-character
 * string.
 */
namespace Due.OrderMan.Core
{
    /// <summary>
    /// Classe che contiene la lista dei caratteri speciali e simboli usati da OrderMan nelle command.
    /// </summary>
    public static class Due_OrderManSpecialChars
    {
        /// <summary>
        /// Carattere di chiusura della riga
        /// </summary>
        public const char ETX = '\x03';
        /// <summary>
        /// Carattere di chiusura della riga nelle funzioni di piu' linee
        /// </summary>
        public const char EOT = '\x04';
        /// <summary>
        /// CR_STRING below wraps this value, so string concatenation can use it without a
        /// conversion.
        /// </summary>
        public const char CR = (char)13;
        public const char TAB = '\t';
        public const char US = '_';

        public const char SPACE = ' ';

        public const char COMMA = ',';

        public const char SHIFT_OUT = (char)14;

        public const char SHIFT_IN = (char)15;

        /// <summary>
        /// Rappresenta il CR come stringa.
        /// </summary>
        public static readonly string CR_STRING = "" + CR;
    }
}
