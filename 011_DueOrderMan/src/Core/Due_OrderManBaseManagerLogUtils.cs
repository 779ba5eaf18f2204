/*
 * Adds a Debug overload to the log4net ILog that wraps the original event, its name, its info
 * table and a serial number in a Due_OrderManManagerEventArgs. It then stores those args on the
 * device as LastEvent. The device is updated only when both a serial number and a device are
 * given, so a null serial leaves the device's last event as it was.
 */
using System.Collections;
using log4net;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Classe di utilita' che permette di generare i log dei manager.
	/// </summary>
	public static class Due_OrderManBaseManagerLogUtils
	{
		/// <summary>
		/// Impone un livello di messaggi di log
		/// </summary>
		/// <param name="log">Lo strumento da utilizzare per loggare</param>
		/// <param name="device">Il device corrente; può essere null</param>
		/// <param name="serialNumber">Il seriale che identifica il messaggio in modo univoco; se null, allora è il manager.</param>
		/// <param name="originalEvent">L'evento originale</param>
		/// <param name="originalEventName">Il nome dell'evento originale</param>
		/// <param name="info">
		/// Le informazioni associate all'evento, o null se non ci sono informazioni.
		/// </param>
		/// <param name="isError">true sse il messaggio è un messaggio di errore, false altrimenti</param>
		public static void Debug(this ILog log, Due_OrderManDevice device, object originalEvent,
			string originalEventName, Hashtable info, int? serialNumber = null, bool isError = false)
		{
			// Example: serialNumber 7 with a device sets device.LastEvent to args whose ToString
			// starts with "[7] ". A null serialNumber or a null device leaves LastEvent untouched.
			Due_OrderManManagerEventArgs openEvArgs = new Due_OrderManManagerEventArgs(originalEvent,
				originalEventName, info, serialNumber);

            // Imposta l'attributo LastEvent del device (se specificato), discriminando l'evento associato al modulo o al manager
            if (serialNumber != null)
                if (device != null) device.LastEvent = openEvArgs;
        }
	}
}
