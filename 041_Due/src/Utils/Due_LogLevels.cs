using Due.Events;

namespace Due.Utils
{
    public enum Due_LogLevels
    {
        /// <summary>
        /// Informazioni di Debug
        /// </summary>
        Debug,
        /// <summary>
        /// Informazioni
        /// </summary>
        Info,
        /// <summary>
        /// Avvertimenti
        /// </summary>
        Warning,
        /// <summary>
        /// Errori
        /// </summary>
        Error,
        /// <summary>
        /// Errori fatali
        /// </summary>
        Fatal
    }
}
