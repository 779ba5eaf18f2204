/*
 * Event data naming one device, which the device list passes to both its Added and its Removed
 * handlers. The constructor throws ArgumentNullException for a null device, so Device is never
 * null on a constructed instance.
 */
using System;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Questa classe e' una classe di dati associata all'evento che viene lanciato appena aggiunto un device nella lista Due_OrderManDevicesList.
	/// </summary>
	public sealed class Due_OrderManDevicesListEventArgs : EventArgs
	{
		private readonly Due_OrderManDevice _device;

		/// <summary>
		/// Imposta il device associato al messaggio
		/// </summary>
		/// <param name="device">Il device associato</param>
		public Due_OrderManDevicesListEventArgs(Due_OrderManDevice device)
		{
			if (device == null) throw new ArgumentNullException("device", "Cannot use a null device reference");
			_device = device;
		}

		/// <summary>
		/// Il device associato
		/// </summary>
		public Due_OrderManDevice Device => _device;
	}
}
