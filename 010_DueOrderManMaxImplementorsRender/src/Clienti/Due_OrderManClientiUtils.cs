/*
 * Stores and reads the client selection list and search filter in the device's property bag under
 * fixed keys, so values set during one event remain for later events on the same device. Every
 * method throws ArgumentNullException for a null device.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Clienti;

namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
	public static class Due_OrderManClientiUtils
	{
		public static void SetCurrentClientiSelectionList(Due_OrderManDevice device, Due_OrderManCliente[] list)
		{
			if (device == null)
			{
				throw new System.ArgumentNullException("device", "Cannot set the selection list using a null device");
			}

			device.PropertyBag["CurrentClientiSelectionList"] = list;
		}

		public static Due_OrderManCliente[] GetCurrentClientiSelectionList(Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new System.ArgumentNullException("device", "Cannot get the selection list using a null device");
			}

			// The stored object is cast back, so a value of another type under this key throws
			// InvalidCastException, while a stored null comes back as null.
			return (Due_OrderManCliente[])device.PropertyBag["CurrentClientiSelectionList"];
		}

		public static void SetCurrentClientiSearchFilter(Due_OrderManDevice device, string filter)
		{
			if (device == null)
			{
				throw new System.ArgumentNullException("device", "Cannot set the search filter using a null device");
			}

			device.PropertyBag["CurrentClientiSearchFilter"] = filter;
		}

		public static string GetCurrentClientiSearchFilter(Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new System.ArgumentNullException("device", "Cannot get the search filter using a null device");
			}

			return (string)device.PropertyBag["CurrentClientiSearchFilter"];
		}
	}
}
