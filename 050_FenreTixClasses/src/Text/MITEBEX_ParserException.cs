/*
 * An exception type for parsing failures; it carries a numeric code like its base
 * MITEBEX_InvalidOperationException and passes each constructor straight through to it.
 */
using System;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Text
{
	public class MITEBEX_ParserException : MITEBEX_InvalidOperationException
	{		
		public MITEBEX_ParserException(long code, string message, Exception innerException) : base(code,message, innerException) { }
		public MITEBEX_ParserException(long code, string message) : base(code,message) { }
		public MITEBEX_ParserException(long code)  : base(code) { }
	}
}
