/*
 * Event data holding the original event object, its name, an info Hashtable and an optional serial
 * number. The three-argument constructor leaves the serial null. The fields are readonly, but the
 * Info table is stored as given, not copied, so whoever holds it can still change its contents.
 * ToString builds a one-line summary, and Due_OrderManBaseManagerLogUtils stores an instance as a
 * device's LastEvent.
 */
using System;
using System.Collections;
using System.Text;

namespace Due.OrderMan.Core
{
    /// <summary>
    /// Questa classe e' una classe di dati associata all'evento lanciato dal manager OrderManOpenDevList dopo la connessione con uno slot.
    /// </summary>
    public class Due_OrderManManagerEventArgs : EventArgs
    {
        private readonly object _originalEvent;
        private readonly string _originalEventName;
        private readonly Hashtable _info;
        private readonly int? _serialNumber;

        /// <summary>
        /// Inizializza l'evento
        /// </summary>
        /// <param name="originalEvent">L'evento originale</param>
        /// <param name="originalEventName">Il nome dell'evento originale</param> 
        /// <param name="info">Info aggiuntive associate all'evento</param>
        public Due_OrderManManagerEventArgs(object originalEvent, string originalEventName, Hashtable info) : this(originalEvent, originalEventName, info, null) { }

        /// <summary>
        /// Inizializza l'evento
        /// </summary>
        /// <param name="originalEvent">L'evento originale</param>
        /// <param name="originalEventName">Il nome dell'evento originale</param> 
        /// <param name="info">Info aggiuntive associate all'evento</param>
        /// <param name="serialNumber">Seriale associato</param>
        public Due_OrderManManagerEventArgs(object originalEvent, string originalEventName, Hashtable info, int? serialNumber)
        {
            _originalEvent = originalEvent;
            _originalEventName = originalEventName;
            _info = info;
            _serialNumber = serialNumber;
        }

        /// <summary>
        /// Restituisce l'evento originale
        /// </summary>  
        public object OriginalEvent => _originalEvent;


        /// <summary>
        /// Restituisce il nome dell'evento originale
        /// </summary>		
        public string OriginalEventName => _originalEventName;


        /// <summary>
        /// Restituisce informazioni associate all'evento
        /// </summary>		
        public Hashtable Info => _info;


        /// <summary>
        /// Restituisce il seriale associato all'evento.
        /// </summary>
        public int? SerialNumber => _serialNumber;

        /// <summary>
        /// @override
        /// </summary>		
        public override string ToString()
        {
            // Each part is added only when it is present, so with everything null the result is
            // empty. Example: serial 3, name "OnKey", event E and info {keyCode=5} give "[3] OnKey
            // = E(Info = { keyCode=5; })".
            StringBuilder sb = new StringBuilder();
            if (_serialNumber != null)
            {
                sb.Append("[");
                sb.Append(_serialNumber);
                sb.Append("] ");
            }
            if (OriginalEventName != null)
            {
                sb.Append(OriginalEventName);
                sb.Append(" = ");
            }
            // The event is appended through its own ToString. When there is no name, the " = "
            // separator before it is left out.
            if (OriginalEvent != null) sb.Append(OriginalEvent);
            if (Info != null)
            {
                sb.Append("(Info = { ");
                // Keys are cast to string by the foreach, so a key that is not a string throws
                // InvalidCastException. The pairs come out in Hashtable order, which is not
                // sorted.
                foreach (string key in Info.Keys)
                {
                    sb.Append(key);
                    sb.Append("=");
                    sb.Append(Info[key]);
                    sb.Append("; ");
                }
                sb.Append("})");
            }
            return sb.ToString();
        }
    }
}
