/*
 * Base for the client search keyboard commands, adding nothing to RalvaRioCommandBase beyond a
 * protected constructor.
 */
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.CategoriePietanze;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;

namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
    public abstract class RalvaRioRicercaClientiKeyboardBase : RalvaRioCommandBase
	{
		protected RalvaRioRicercaClientiKeyboardBase()
		{
		}
	}
}
