/*
 * Keeps one pending sub-order per device in the device's property bag. The key is the runtime
 * class name, so each derived manager gets its own slot on the same device. GetPendingSubOrder
 * creates or refreshes the entry from the device's current order rows, and ResetSubOrder clears
 * it.
 */
using System;
using System.Collections.Generic;
using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core.Entities;

namespace Due.OrderMan.Core {
	public abstract class Due_OrderManSubOrdersManager : Due_BaseManager {
		protected virtual string ItemKeyOnDevice {
			get { return this.GetType().Name; }
		}

		public Due_OrderManSubOrdersManager() {
		}

		/// <summary>
		/// A device with no Comanda yields an empty list instead of an error.
		/// </summary>
		private List<zennoLia.RigaComanda> GetAvailableRowsInOrder(Due_OrderManDevice device) {
			if(device == null) {
				throw new ArgumentNullException("device", "Cannot execute without a valid " + typeof(Due_OrderManDevice));
			}
			var res = new List<zennoLia.RigaComanda>();
			if(device == null || device.Comanda == null) {
				return res;
			}

			foreach(zennoLia.RigaComanda riga in device.Comanda.GetRighe()) {
				res.Add(riga);
			}
			return res;
		}

		public Due_OrderManSubOrderRows GetPendingSubOrder(Due_OrderManDevice device, bool createIfNotExists, bool updateIfExists) {
			if(device == null) {
				throw new ArgumentNullException("device", "Cannot get " + typeof(Due_OrderManSubOrderRows) + " without a valid " + typeof(Due_OrderManDevice));
			}

			// A missing entry comes back as null through the explicit default.
			var res = device.PropertyBag.SafeGet(ItemKeyOnDevice, (Due_OrderManSubOrderRows)null);
			if(res == null) {
				// With createIfNotExists false and no stored entry, the method returns null.
				if(createIfNotExists) {
					var availRows = GetAvailableRowsInOrder(device);
					res = new Due_OrderManSubOrderRows(availRows);
					device.PropertyBag.SafeSet(ItemKeyOnDevice, res);
				}
			}
			else {
				if(updateIfExists) {
					var availRows = GetAvailableRowsInOrder(device);
					// Refreshing replaces the available rows but keeps any rows already selected.
					res.Initialize(availRows);
				}
			}
			return res;
		}

		public void ResetSubOrder(Due_OrderManDevice device) {
			// Stores null rather than removing the key, so the next GetPendingSubOrder with
			// createIfNotExists builds a fresh instance.
			device.PropertyBag.SafeSet(ItemKeyOnDevice, (Due_OrderManSubOrderRows)null);
		}
	}
}
