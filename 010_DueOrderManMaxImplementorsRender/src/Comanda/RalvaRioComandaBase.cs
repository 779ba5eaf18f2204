/*
 * Base for the order screens. It fetches the order and users managers from the managers pool on
 * first access and maps touch-rectangle key codes back to order line variations, numbering them
 * from a fixed offset over a cloned copy of the order lines.
 */
using System;
using System.Collections.Generic;
using Due.OrderMan;
using Due.OrderMan.DAL;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.DAL;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.Comanda
{
	public abstract class RalvaRioComandaBase : RalvaRioCommandBase
	{
		protected const string SPLASH_ICON = "splash";
		public const short TOUCH_RECT_KEY_OFFSET = 117;

		private global::Due.OrderMan.Core.Entities.Due_OrderManComandaManager _lazyComandaManager;
		private Due.OrderMan.Core.Due_OrderManUsersManager _lazyUsersManager;

		private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioComandaBase));

		// Properties
		protected Due.OrderMan.Core.Due_OrderManUsersManager UsersManager
		{
			get
			{
				if (_lazyUsersManager == null)
				{
					_lazyUsersManager = Due_ManagersPool.GetManager<Due.OrderMan.Core.Due_OrderManUsersManager>();
				}

				return _lazyUsersManager;
			}
		}

		protected global::Due.OrderMan.Core.Entities.Due_OrderManComandaManager ComandaManager
		{
			get
			{
				if (_lazyComandaManager == null)
				{
					_lazyComandaManager = Due_ManagersPool.GetManager<global::Due.OrderMan.Core.Entities.Due_OrderManComandaManager>();
				}

				return _lazyComandaManager;
			}
		}

		protected RalvaRioComandaBase()
		{
		}

		protected Int16 GetTouchRectKeyCode(Int16 num)
		{
			// For num 3 this gives 117 + 3 = 120.
			return (Int16)(TOUCH_RECT_KEY_OFFSET + num);
		}

		protected zennoLia.VariazioneRigaComanda GetVariazioneRigaComandaByKeyCode(Due_OrderManDevice device, Int16 code)
		{
			if (device.Comanda == null)
			{
				return null;
			}

			// The counter advances once per line and once per variation, and each variation takes
			// the code of the counter before its own advance; two lines with two and one
			// variations give codes 118, 119 and 121, leaving 120 unused.
			Int16 count = 0;

			List<zennoLia.RigaComanda> righeComandaClonate = this.ComandaManager.GetClonedRigheComanda(device.Comanda);

			foreach (zennoLia.RigaComanda riga in righeComandaClonate)
			{
				count++;

				foreach (zennoLia.VariazioneRigaComanda variazione in riga.variazioni)
				{
					Int16 tknum = this.GetTouchRectKeyCode(count);

					if (tknum == code)
					{
						return variazione;
					}

					count++;
				}
			}

			// No variation matching the code gives null.
			return null;
		}
	}
}
