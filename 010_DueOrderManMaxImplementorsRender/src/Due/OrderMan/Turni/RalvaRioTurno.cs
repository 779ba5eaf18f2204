/*
 * Immutable record with an index, a name and a short name, exposed through the name interfaces it
 * implements; values are set only in the constructor.
 */
using FenreTix.Classes.GenericInterfaces;

namespace Due.OrderMan.Turni
{
	public sealed class RalvaRioTurno
		: MITEBEX_IHasName_Get<string>
		, MITEBEX_IHasShortName_Get<string>
	{
		#region Constructors
		public RalvaRioTurno( int index, string name, string shortName )
		{
			Index = index;
			Name = name;
			ShortName = shortName;
		}
		#endregion Constructors

		#region Properties
		public int Index { get; private set; }
		public string Name { get; private set; }
		public string ShortName { get; private set; }
		#endregion Properties
	}
}
