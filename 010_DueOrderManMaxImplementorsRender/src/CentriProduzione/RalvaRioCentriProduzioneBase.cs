/*
 * Shared base for the production-centre commands, holding the name of the device list their load
 * step writes.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Utils;
using EldaTor;
using Due.OrderMan.Core.DAL;
using Due.OrderMan.DAL;
using Due.Sys;
using Due.VisualBasic;
using log4net;
using zennoLia;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.CentriProduzione
{
	public abstract class RalvaRioCentriProduzioneBase : RalvaRioCommandBase
	{
		public const string LIST_NAME_CENTRI_PRODUZIONE = "cpro";

        protected RalvaRioCentriProduzioneBase()
		{
		}
	}
}
