/*
 * Holds the key codes for the locked-table screen's two buttons and the shared base for its
 * renderer and event handler, which inherit the order-screen helpers of RalvaRioComandaBase.
 */
using Due.Sys;
using Due.Utils;
using Due.OrderMan.DAL;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.BloccoTavolo
{
    public abstract class RalvaRioBloccoTavoloGUIBase : RalvaRioComandaBase
	{
		protected const int BUTTON_SBLOCCA_KEY = 128;
		protected const int BUTTON_BACK_TO_COMANDA_KEY = 133;

		protected RalvaRioBloccoTavoloGUIBase()
		{
		}
	}
}
