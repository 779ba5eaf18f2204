/*
 * Holds a group identifier as a settable string and uses that identifier as its text form; an
 * unset GroupID makes ToString return null.
 */
namespace Due.Sys
{
	/// <summary>
	/// Definizione di gruppo
	/// </summary>
	public class Due_GroupDefinition
	{
		#region Properties

		/// <summary>
		/// Id del gruppo
		/// </summary>
		public string GroupID { get; set;}

		#endregion

		/// <summary>
		/// Ritorna l'id (stringa)
		/// </summary>
		public override string ToString()
		{
			return GroupID;
		}
	}
}
