/*
 * Abstract base for OrderMan Max commands. It gives subclasses lazily resolved drivers and
 * managers (display, channel, DAL, documents, comanda, money, fidelity) taken from
 * Due_ManagersPool and kept in static fields, so all command instances share them. The base
 * Execute only checks the device and returns false, leaving the real work to overrides.
 * RenderLoadMessage picks what the display shows while a command loads. Both CompareTo overloads
 * order commands by the full name of their runtime type.
 */
using System;
using Due.Data;
using Due.EasyPos.PrinterServer;
using Due.EasyPos.Documenti;
using Due.Globalization;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering;
using Due.Sys;
using Due.Utils;
using log4net;
using Due.Fidelity;

namespace Due.OrderMan.Max.Implementors
{
	/// <summary>
	/// Defines base class for all the Order Man Max commands
	/// </summary>
	public abstract class RalvaRioCommandBase : Due_OrderManComponent, Due_IOrderManCommand, IComparable, Due_ILocalizedStringProvider, IComparable<RalvaRioCommandBase>
	{
		// Private Static Variables
		private static Nullable<bool> _lazyShowDetailedInfoOnLoad = null;
		private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioCommandBase));

		#region private Variables

		private static RalvaRioDisplayDriver		_lazyRenderingEngine;
		private static RalvaRioChannelDriver		_lazyChannelEngine;
		private static Due_OrderManDAL					_lazyDAL;
		private static Due_OrderManDocumentsManager		_lazyDocumentsManager;
		private static Due_OrderManComandaManager			_lazyComandaManager;
		private static Due_OrderManMoneyManager			_lazyMoneyManager;
		private static Due_FidelityManager				_lazyFidelityManager;

		#endregion // Private Static Variables

		#region protected Accessors

		public Due_FidelityManager FidelityManager
		{
			get
			{
				if (_lazyFidelityManager == null)
				{
					_lazyFidelityManager = Due_ManagersPool.GetManager<Due_FidelityManager>();
				}

				return _lazyFidelityManager;
			}
		}

		public Due_OrderManMoneyManager MoneyManager
		{
			get
			{
				if (_lazyMoneyManager == null)
				{
					_lazyMoneyManager = Due_ManagersPool.GetManager<Due_OrderManMoneyManager>();
				}

				return _lazyMoneyManager;
			}
		}

		protected Due_OrderManDocumentsManager DocumentsManager
		{
			get
			{
				if (_lazyDocumentsManager == null)
				{
					_lazyDocumentsManager = Due_ManagersPool.GetManager<Due_OrderManDocumentsManager>();
				}

				return _lazyDocumentsManager;
			}
		}

		public Due_OrderManComandaManager ComandaManager
		{
			get
			{
				if (_lazyComandaManager == null)
				{
					_lazyComandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
				}

				return _lazyComandaManager;
			}
		}

		/// <summary>
		/// The cache is static, so the setting is read once and applies to every command. Note that
		/// the setting key, ShowDetailedInfoOnOrderManCommandLoad, differs from the property name.
		/// </summary>
		public bool ShowDetailedInfoOnLoad
		{
			get
			{
				// Init lazy
				if (_lazyShowDetailedInfoOnLoad == null)
				{
					// Defaults to false
					_lazyShowDetailedInfoOnLoad = GetSimpleSetting<bool>("ShowDetailedInfoOnOrderManCommandLoad", false);
				}

				return _lazyShowDetailedInfoOnLoad.Value;
			}
		}

		public Due_OrderManDAL DAL
		{
			get
			{
				if (_lazyDAL == null)
				{
					_lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
				}

				return _lazyDAL;
			}
		}

		public RalvaRioDisplayDriver Display
		{
			get
			{
				// Init lazy accessor
				if (_lazyRenderingEngine == null)
				{
					_lazyRenderingEngine = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
				}

				return _lazyRenderingEngine;
			}
		}

		public RalvaRioChannelDriver Channel
		{
			get
			{
				// Init lazy accessor
				if (_lazyChannelEngine == null)
				{
					_lazyChannelEngine = Due_ManagersPool.GetManager<RalvaRioChannelDriver>();
				}

				return _lazyChannelEngine;
			}
		}

		/// <summary>
		/// There are three outcomes. A message with content is rendered as given. With no message,
		/// the localized "Load" string is rendered when ShowDetailedInfoOnLoad is true, and
		/// otherwise Display.RenderStep is called. For example, an empty msg with the setting false
		/// leads to RenderStep.
		/// </summary>
		protected void RenderLoadMessage(Due_OrderManDevice device, string msg)
		{
			if (Due_StringUtils.HasContent(msg))
			{
				Display.RenderMessages(device, msg);
			}
			else
			{
				if (ShowDetailedInfoOnLoad == true)
				{
					Display.RenderMessages(device, GetLocalizedString("Load"));
				}
				else
				{
					Display.RenderStep();
				}
			}
		}

		#endregion // Protected Accessors

		#region Due_IOrderManCommand Members

		/// <summary>
		/// Overrides can call this base version to get the null-device check. Its false result
		/// means nothing was handled.
		/// </summary>
		public virtual bool Execute(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			CheckDevice(device);

			return false;
		}

		/// <summary>
		/// A null device throws ArgumentNullException naming the "device" parameter.
		/// </summary>
		protected void CheckDevice(Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot use a null device");
			}
		}


		#endregion // Due_IOrderManCommand Members

		#region IComparable Members

		/// <summary>
		/// A null argument returns -1, so this instance sorts before null. Any other object,
		/// command or not, is compared by the ordinal order of its runtime type's full name, so two
		/// distinct instances of the same type return 0. For example, types whose full names are
		/// "N.A" and "N.B" give a negative result.
		/// </summary>
		public int CompareTo(object obj)
		{
			// nothing before your comparing 
			if (obj == null)
			{
				return -1;
			}

			// check your casting 
			if (obj != this)
			{
				return string.CompareOrdinal(GetType().FullName, obj.GetType().FullName);
			}

			return 0;
		}

		/// <summary>
		/// Follows the same rules as the object overload, but for typed callers such as generic
		/// sorts.
		/// </summary>
		public int CompareTo(RalvaRioCommandBase obj)
		{
			// nothing before your comparing 
			if (obj == null)
			{
				return -1;
			}

			// check your casting 
			if (obj != this)
			{
				return string.CompareOrdinal(GetType().FullName, obj.GetType().FullName);
			}

			return 0;
		}

		#endregion
	} // EOF
} // EON
