/*
 * Adds Debug, Info, Warn and Error overloads to the log4net ILog. Each overload prefixes the
 * message with the device's ToString followed by a colon, or with UNKNOW when the device is null.
 * Error messages also append a newline and the device's ToXml output, and one Error overload
 * passes an exception on to log4net.
 */
using System;
using log4net;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Classe di utilità che permette di generare i log del device.
	/// </summary>
	public static class Due_OrderManDeviceLogUtils
	{

		/// <summary>
		/// Visualizza un messaggio di debug
		/// </summary>
		public static void Debug(this ILog log, Due_OrderManDevice device, string msg)
		{
			log.Debug(GetDeviceMessage(device, msg));
		}

		/// <summary>
		/// Visualizza un messaggio di informazione
		/// </summary>
		public static void Info(this ILog log, Due_OrderManDevice device, string msg)
		{
			log.Info(GetDeviceMessage(device, msg));
		}

		/// <summary>
		/// Visualizza un messaggio di attenzione
		/// </summary>
		public static void Warn(this ILog log, Due_OrderManDevice device, string msg)
		{
			log.Warn(GetDeviceMessage(device, msg));
		}

		/// <summary>
		/// Visualizza un errore
		/// </summary>
		public static void Error(this ILog log, Due_OrderManDevice device, string msg)
		{
			// Example: for a device whose ToString is "T1", the text is "T1: msg", then a newline,
			// then the device XML. A null device gives "UNKNOW: msg" followed by an empty line.
			log.Error(GetDeviceDescription(device) + ": " + msg + Environment.NewLine + GetDeviceXml(device));
		}

		/// <summary>
		/// Visualizza un errore
		/// </summary>
		public static void Error(this ILog log, Due_OrderManDevice device, string msg, Exception exc)
		{
			log.Error(GetDeviceDescription(device) + ": " + msg + Environment.NewLine + GetDeviceXml(device), exc);
		}

		private static string GetDeviceDescription(Due_OrderManDevice device)
		{
			// A null device still produces a prefix, so messages about an unknown terminal can
			// still be logged.
			if (device == null) return "UNKNOW";
			return device.ToString();
		}

		private static string GetDeviceXml(Due_OrderManDevice device)
		{
			if (device == null) return string.Empty;
			return device.ToXml().ToString();
		}

		private static string GetDeviceMessage(Due_OrderManDevice device, string msg)
		{
			return GetDeviceDescription(device) + ": " + msg;
		}
	}
}
