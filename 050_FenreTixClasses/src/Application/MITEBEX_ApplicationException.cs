/*
 * Application-level exception that passes its numeric code, and an optional message and inner
 * exception, straight on to MITEBEX_Exception.
 */
using System;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Application
{
	public class MITEBEX_ApplicationException : MITEBEX_Exception
	{
        public MITEBEX_ApplicationException(long code) : base(code) { }
        public MITEBEX_ApplicationException(long code, string message) : base(code, message) { }
		public MITEBEX_ApplicationException(long code, string message, Exception innerException)
			: base(code, message, innerException)
		{
		}
	}
}
