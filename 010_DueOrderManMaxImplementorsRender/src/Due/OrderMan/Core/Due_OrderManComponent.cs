/*
 * Abstract base that gives OrderMan components lazy access to shared services: a connection
 * provider, the production-centre manager, the fax handler, the security manager and the OrderMan
 * Max manager. Each service is fetched from Due_ManagersPool on first use and kept in a static
 * field, so every subclass instance shares the same service objects. Only the security accessor
 * refuses a missing manager.
 */
using System;
using Due.Sys;
using Due.Globalization;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Max.Implementors;
using Due.Security;
using Due.Data;
using Due.OrderMan.DAL;
using Due.Utils;
using Due.OrderMan.Max;
using Due.OrderMan.Max.Implementors.Rendering;
using Due.OrderMan.Max.Implementors.Rendering.FaxRiga;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Base class component that can be used to fast and easly wrap EasyPOS functionalities. Concepts like DAL and Localizable are provided. This class can be used as a foundation for a workflow comp.
	/// </summary>
	public abstract class Due_OrderManComponent : Due_BaseManager
	{
		// Private Static Variables /****************************************/

		private static Due_OrderManWorkFlowComponentsList	_ownerComponents;

		private static Due_SecurityMappedManager			_lazySecurityManager;
		private static Due_OrderManManagerMax				_lazyOrderManManagerMax;
		private static RalvaRioFaxRigaHandler		_lazyFaxHandler;
		private static Due_OrderManCentroProduzioneManager _centroProduzioneManager;
		private static Due_OrderManCentroProduzioneManager _lazyCentriProduzioneManager;

		private static Due_IDbConnectionProvider _connectionProvider;

		public Due_IDbConnectionProvider ConnectionProvider
		{
			get
			{
				if (_connectionProvider == null)
				{
					// A Due_ConnectionManager is stored and exposed only through the
					// Due_IDbConnectionProvider interface.
					_connectionProvider = Due_ManagersPool.GetManager<Due_ConnectionManager>();
				}

				return _connectionProvider;
			}
		}

		protected Due_OrderManCentroProduzioneManager CentroProduzioneManager
		{
			get
			{

				if (_lazyCentriProduzioneManager == null)
				{
					_lazyCentriProduzioneManager = Due_ManagersPool.GetManager<Due_OrderManCentroProduzioneManager>();
				}

				return _lazyCentriProduzioneManager;

			}
		}

		protected RalvaRioFaxRigaHandler FaxHandler
		{
			get
			{
				if (_lazyFaxHandler == null)
				{
					_lazyFaxHandler = Due_ManagersPool.GetManager<RalvaRioFaxRigaHandler>();
				}

				return _lazyFaxHandler;
			}
		}

		protected Due_ISecurityMappedManager SecurityManager
		{
			get
			{
				// Init lazy
				if (_lazySecurityManager == null)
				{
					_lazySecurityManager = Due_ManagersPool.GetManager<Due_SecurityMappedManager>();

					// When the pool has no security manager, the field stays null and the getter
					// throws. Every later access retries the lookup and throws again until one is
					// registered.
					if (_lazySecurityManager == null)
					{
						throw new InvalidOperationException("Cannot work without a valid security manager");
					}
				}

				return _lazySecurityManager;
			}
		}

		protected Due_OrderManManagerMax OrderManManagerMax
		{
			get
			{
				// Init lazy
				if (_lazyOrderManManagerMax == null)
				{
					_lazyOrderManManagerMax = Due_ManagersPool.GetManager<Due_OrderManManagerMax>();
				}

				return _lazyOrderManManagerMax;
			}
		}


		#region IDue_ToString Members

		public override string ToString()
		{
			// GetType reports the runtime type, so a subclass prints its own name after
			// "Component".
			return "Component " + GetType().Name;
		}

		#endregion // IDue_ToString Members
	} // EOF
}// EON
