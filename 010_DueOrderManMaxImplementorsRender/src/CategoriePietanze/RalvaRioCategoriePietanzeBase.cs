/*
 * Shared base for the dish-category screens. It builds the codes that name the per-category dish
 * lists and turns the one-based indexes reported by the device into a DAL category or a visible
 * dish of the device's current category, returning null when an index is out of range.
 */
using System;
using Due.OrderMan;
using Due.OrderMan.DAL;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.DAL;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using System.Linq;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.CategoriePietanze
{
    public abstract class RalvaRioCategoriePietanzeBase : RalvaRioComandaBase
	{
		public const string LIST_NAME_CATEGORIE = "cate";
		
		protected const string CATEGORIE_CODE_PREFIX = "%";

		protected const int BUTTON_ADD_P_KEY = 98;

		// Constructors
		protected RalvaRioCategoriePietanzeBase()
		{
		}

		public String GetCodeCategoria(int index)
		{
			// Index 4 gives the "%" prefix followed by 4 as formatted by PadInteger with width 3;
			// the event handler recognises dish lists by this prefix.
			return CATEGORIE_CODE_PREFIX + Due_StringUtils.PadInteger(index, 3);
		}

		protected Categoria GetCategoriaByDeviceIndex(Int32 oneBasedIndex)
		{
			int zeroBasedIndex = oneBasedIndex - 1;
			Categoria[] categorie = this.DAL.Categorie;

			if (zeroBasedIndex < 0 || zeroBasedIndex >= categorie.Length)
			{
				return null;
			}

			return categorie[zeroBasedIndex];
		}

		protected global::zennoLia.Pietanza GetPietanzaByDeviceIndex(Due_OrderManDevice device, Int32 oneBasedIndex)
		{
			if (device == null)
			{
				return null;
			}
			
			if (device.CategoriaPietanze == null)
			{
				return null;
			}

			if (oneBasedIndex < 1 || oneBasedIndex > device.CategoriaPietanze.GetPietanzeVisibili().Count())
			{
				return null;
			}

			return device.CategoriaPietanze.GetPietanzeVisibili()[oneBasedIndex - 1];
		}
	}
}
