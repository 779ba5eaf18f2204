/*
 * Exception types for proxy failures; each constructor forwards its message and inner exception to
 * the base.
 */
using System;

namespace FenreTix.Classes.DesignPatterns.Proxy
{
	public class MITEBEX_ProxyException: Exception
	{
		public MITEBEX_ProxyException ()
		{
		}

		public MITEBEX_ProxyException(string message) : base(message) { }
		public MITEBEX_ProxyException(string message, Exception inner) : base(message, inner) { }
	}

	/// <summary>
	/// Derives from MITEBEX_ProxyException, so a handler for the base type also catches connection
	/// failures.
	/// </summary>
	public class MITEBEX_ProxyConnectionException: MITEBEX_ProxyException
	{
		public MITEBEX_ProxyConnectionException ()
		{
		}
		
		public MITEBEX_ProxyConnectionException(string message) : base(message) { }
		public MITEBEX_ProxyConnectionException(string message, Exception inner) : base(message, inner) { }
	}
}
