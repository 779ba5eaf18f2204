/*
 * Wraps a SOAP client proxy of type T: the constructor builds one instance through GetNewProxy and
 * configures it through Initialize, Service exposes it to the derived class's access methods, and
 * Dispose releases it. Each wrapper holds exactly one proxy, and Initialize can be called again to
 * point it at another URL.
 */
using System;
using System.Net;
using System.Web.Services.Protocols;

namespace FenreTix.Classes.Web
{
	/// <summary>Provides basic functionality to greatly simplify the creation of a Web Service proxy, allowing you to focus on just the specific access methods</summary>
	/// <typeparam name="T">The WebService's Type which will be fed by our base class</typeparam>
	public abstract class MITEBEX_BaseWebServiceProxy<T> :IDisposable
		where T: SoapHttpClientProtocol, new()

	{
		private T _lazyService;

		public MITEBEX_BaseWebServiceProxy(string url, int timeout)
		{
			//We create a connection proxy using the default constructor of T
			_lazyService = GetNewProxy();
			// GetNewProxy is virtual and runs here, so an override executes before a derived
			// constructor's body.
			Initialize(url, timeout);
		}

		protected virtual T GetNewProxy()
		{
			return new T();
		}

		public T Service { get { return _lazyService; } }

		#region MITEBEX_IWebServiceProxy member

		public void Initialize(string webSiteUrl, int timeout)
		{
			this.Service.Url = webSiteUrl;
			this.Service.Timeout = timeout;
			this.Service.AllowAutoRedirect = true;	//We assume that redirect on first call is welcome
			this.Service.EnableDecompression = true;
			// An existing container is kept, so cookies from earlier calls survive a repeated
			// Initialize.
			if (this.Service.CookieContainer == null) this.Service.CookieContainer = new CookieContainer();

		}

		#endregion

		#region IDisposable Members

		/// <summary>Provides a simple way to dispose the attached Service</summary>
		/// <remarks>Remember that if you cache this object via a ProcessStaticVar you must dispose it before replacing it</remarks>
		public void Dispose()
		{
			if (_lazyService != null) _lazyService.Dispose();
		}

		#endregion
	}
}
