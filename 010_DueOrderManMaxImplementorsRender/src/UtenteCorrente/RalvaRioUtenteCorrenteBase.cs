/*
 * Shared base of the current-user steps; it adds nothing to the order base class.
 */
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.UtenteCorrente
{
	public abstract class RalvaRioUtenteCorrenteBase
		: RalvaRioComandaBase
	{
		#region Constructors
		protected RalvaRioUtenteCorrenteBase() : base()
		{
		}
		#endregion Constructors
	}
}
