using System;
using System.Runtime.Serialization;

namespace FenreTix.Classes.Math
{
	/// <summary>
	/// An exception thrown when a parsing error has been detected.
	/// </summary>
	[Serializable]
	public class ParseException : Sharp3DMathException
	{
		#region Constructors

		/// <summary>
		/// Create a new ParseException with no description.
		/// </summary>
		public ParseException()
			: base()
		{
		}

		/// <summary>
		/// Create a new ParseException with a description
		/// </summary>
		/// <param name="message">The description of the exception</param>
		public ParseException(string message)
			: base(message)
		{
		}

		/// <summary>
		/// Create a new ParseException with a description and the inner
		/// exception that caused it.
		/// </summary>
		/// <param name="message">The description of the exception</param>
		/// <param name="inner">The exception that caused this exception</param>
		public ParseException(string message, Exception inner)
			: base(message, inner)
		{
		}

		#endregion

		#region ISerializable Members
		/// <summary>
		/// Deserialize the class.
		/// </summary>
		/// <param name="info">Serialization Info.</param>
		/// <param name="context">Serialization Context.</param>
		protected ParseException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}
		#endregion
	}
}
