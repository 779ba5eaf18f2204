/*
 * Represents a user by numeric ID and username and implements Due_IUser. ToString renders the
 * username followed by the ID in parentheses, for example "cassa (5)".
 */
using Due.Security;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Classe che rappresenta un utente OrderMan.
	/// </summary>
	public class Due_OrderManUser : Due_IUser
	{
		/// <summary>
		/// Identificativo utente
		/// </summary>
		public int ID { get; set; }

		/// <summary>
		/// Username dell'utente
		/// </summary>
		public string Username { get; set; }

		/// <summary>
		/// @override
		/// </summary>
		public override string ToString()
		{
			return Username + " (" + ID + ")";
		}
	}
}
