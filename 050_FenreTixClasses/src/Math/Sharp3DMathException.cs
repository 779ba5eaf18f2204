using System;
using System.Runtime.Serialization;

namespace FenreTix.Classes.Math
{
	/// <summary>
	/// The base exception for the Sharp3D.Math library.
	/// </summary>
	[Serializable]
	public class Sharp3DMathException : ApplicationException
	{
		#region Constructors

		/// <summary>
		/// Create a new Sharp3DMathException with no description.
		/// </summary>
		public Sharp3DMathException()
			: base()
		{
		}

		/// <summary>
		/// Create a new Sharp3DMathException with a description
		/// </summary>
		/// <param name="message">The description of the exception</param>
		public Sharp3DMathException(string message)
			: base(message)
		{
		}

		/// <summary>
		/// Create a new Sharp3DMathException with a description and the inner
		/// exception that caused it.
		/// </summary>
		/// <param name="message">The description of the exception</param>
		/// <param name="inner">The exception that caused this exception</param>
		public Sharp3DMathException(string message, Exception inner)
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
		protected Sharp3DMathException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}
		#endregion
	}
}
