/*
 * An abstract base for menu card classes that adds no members to RalvaRioComandaBase.
 */
using System.Drawing.Imaging;

using EldaTor;

using Due.OrderMan.Core;
using Due.Graphics;

using Due.OrderMan.Max.Implementors.Rendering.Comanda;


namespace Due.OrderMan.Max.Implementors.Rendering.MenuCard
{
	public abstract class RalvaRioMenuCardBase : RalvaRioComandaBase
	{
		protected RalvaRioMenuCardBase() : base()
		{
		}
	}
}
