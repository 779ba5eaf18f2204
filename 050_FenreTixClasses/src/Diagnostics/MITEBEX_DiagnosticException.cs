/*
 * Exception type for diagnostics failures; its constructors only forward message and inner
 * exception to Exception.
 */
using System;

namespace FenreTix.Classes.Diagnostics
{
	public class MITEBEX_DiagnosticException : Exception {
		public MITEBEX_DiagnosticException() {}
				
		public MITEBEX_DiagnosticException(string message) : base(message) { }
		public MITEBEX_DiagnosticException(string message, Exception innerException) : base(message, innerException) { }
	}
}
