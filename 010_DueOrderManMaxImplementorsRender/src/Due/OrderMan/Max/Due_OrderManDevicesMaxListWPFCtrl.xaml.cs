/*
 * Shows a WPF list of per-device controls, one per serial number, kept both in a private list and
 * in stackPanel1's children. Adding or removing a device updates both collections and then
 * refreshes the group box header, which shows a localized device count or a no-devices text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max
{
	public partial class Due_OrderManDevicesMaxListWPFCtrl
	{
		/// <summary>
		/// Used for lookups and counting. It must stay in step with stackPanel1.Children so that
		/// DevicesCount matches what is on screen.
		/// </summary>
		private readonly List<Due_OrderManDeviceMaxWPFCtrl> _devicesControls = new List<Due_OrderManDeviceMaxWPFCtrl>();

		public Due_OrderManDevicesMaxListWPFCtrl()
		{
			InitializeComponent();

			// Sets the header before any device is added, so an empty list already shows the
			// no-devices text.
			UpdateGUI();
		}

		public void Clear()
		{
			_devicesControls.Clear();
			stackPanel1.Children.Clear();

			UpdateGUI();
		}

		public void AddDevice(Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot add a null device");
			}

			// Duplicates are found by serial number, not by reference, so a different object with
			// the same serial number is also rejected.
			if (GetDeviceControl(device) != null)
			{
				throw new ArgumentException("Cannot add the device " + device + " since it already exists in the list", "device");
			}

			//Add to list

			var ctrl = new Due_OrderManDeviceMaxWPFCtrl();
			ctrl.Intialize(device);
			_devicesControls.Add(ctrl);

			//Add to GUI

			stackPanel1.Children.Add(ctrl);

			//Refresh GUI

			UpdateGUI();
		}

		public void RemoveDevice(Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot remove a null device");
			}

			Due_OrderManDeviceMaxWPFCtrl ctrl = GetDeviceControl(device);
			if (ctrl == null)
			{
				throw new ArgumentException("Cannot remove the device " + device + " since it doesn't exists in the list", "device");
			}

			//Remove from list

			_devicesControls.Remove(ctrl);

			//Remove from GUI

			stackPanel1.Children.Remove(ctrl);

			//Refresh GUI

			UpdateGUI();
		}
		public void RemoveDevice(int serialNumber)
		{			
			Due_OrderManDeviceMaxWPFCtrl ctrl = GetDeviceControl(serialNumber);
			if (ctrl == null)
			{
				throw new ArgumentException("Cannot remove the device with serial number" + serialNumber + " since it doesn't exists in the list", "serialNumber");
			}

			// Passes the device stored in the control, so the other overload finds this same
			// control again and runs the shared removal steps.
			RemoveDevice(ctrl.Device);
		}

		public bool ContainsDevice(int serialNumber)
		{
			Due_OrderManDeviceMaxWPFCtrl ctrl = GetDeviceControl(serialNumber);
			return (ctrl != null);
		}

		public int DevicesCount
		{
			get { return _devicesControls.Count; }
		}

		private Due_OrderManDeviceMaxWPFCtrl GetDeviceControl(Due_OrderManDevice device)
		{
			int serialNumber = device.SerialNumber;

			return GetDeviceControl(serialNumber);
		}
		private Due_OrderManDeviceMaxWPFCtrl GetDeviceControl(int serialNumber)
		{
			// Linear scan that returns the first match. Because AddDevice rejects duplicate serial
			// numbers, there is at most one match.
			foreach (Due_OrderManDeviceMaxWPFCtrl item_ctrl in _devicesControls)
			{
				if (item_ctrl.Device.SerialNumber == serialNumber)
				{
					return item_ctrl;
				}
			}

			return null;
		}

		private void UpdateGUI()
		{
			if (DevicesCount > 0)
			{
				// The count is passed as the first format argument of the localized text, for
				// example 3 when three controls are listed.
				MainGB.Header = string.Format(Globalization.Due_LocalizationManager.LocalizationProviders.GetValue("MainGB_Header_XDevicesConnected"), DevicesCount);
			}
			else
			{
				MainGB.Header = Globalization.Due_LocalizationManager.LocalizationProviders.GetValue("MainGB_Header_NoDevicesConnected");
			}
		}
	}
}
