/*
 * Writes the dish and category lists to the device when the screen loads. One dish list is opened
 * per DAL category, named with that category's code and holding only its visible dishes; then a
 * single category list holds each category description with its code. Progress is shown either as
 * detailed labels with counts or as the generic load message, depending on ShowDetailedInfoOnLoad.
 * Finally the add-dish key is registered among the device's list key codes, the same key the show
 * step binds to the category list.
 */
using System;
using System.Collections;
using zennoLia;
using Due.OrderMan;
using Due.OrderMan.DAL;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.DAL;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using System.Collections.Generic;

namespace Due.OrderMan.Max.Implementors.Rendering.CategoriePietanze
{
	public sealed class RalvaRioCategoriePietanzeLoad : RalvaRioCategoriePietanzeBase
	{
		private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioCategoriePietanzeLoad));

		// Constructors
		public RalvaRioCategoriePietanzeLoad()
		{
		}
		
		public override bool Execute(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			if (this.ShowDetailedInfoOnLoad)
			{
				Display.RenderMessage(this.GetLocalizedString("Dishes"), false);	
			}
			else
			{
				RenderLoadMessage(device, msg);	
			}
			
			int totalePietanze = this.RenderPietanze(device);

			if (this.ShowDetailedInfoOnLoad)
			{
				Display.RenderMessage(totalePietanze, true);
			}

			if (this.ShowDetailedInfoOnLoad)
			{
				Display.RenderMessage(this.GetLocalizedString("DishesCategories"), false);
			}
			else
			{
				RenderLoadMessage(device, msg);
			}

			int totaleCategorie = this.RenderCategorie(device);
			
			if (this.ShowDetailedInfoOnLoad)
			{
				Display.RenderMessage(totaleCategorie, true);
			}

			device.KeyCodesForLists.Add(BUTTON_ADD_P_KEY);
			
			return true;
		}

		private int RenderCategorie(Due_OrderManDevice device)
		{
			Categoria[] categorie = this.DAL.Categorie;

			if (categorie == null)
			{
				return 0;
			}

			Display.ListfileOpen(LIST_NAME_CATEGORIE);
			Display.SetListType(0, 0, 0, 0);
			Display.PrintOEM(this.GetLocalizedString("DishesCategoriesList") + "\r");

			for (int i = 0; i < categorie.Length; i++)
			{
				Categoria categoria = categorie[i];
				// The code comes from the zero-based loop position, matching the name
				// RenderPietanzePerCategoria gives the dish list of the same category.
				String listItemCode = this.GetCodeCategoria(i);

				String mnemonico = categoria.descrizione;
				// Each entry is the description, two control characters and the item code, ended
				// by a carriage return.
				String separator2 = "\u0003";
				String separator3 = "\u0004";

				// Add into the list file
				Display.PrintOEM(mnemonico + separator2 + separator3 + listItemCode + "\r");
			}

			Display.ListfileClose();

			return categorie.Length;
		}

		// Methods
		private int RenderPietanze(Due_OrderManDevice device)
		{
			int totale = 0;
			Categoria[] categorie = this.DAL.Categorie;

			if (categorie == null)
			{
				return 0;
			}

			for (int i = 0; i < categorie.Length; i++)
			{
				Categoria categoria = categorie[i];
				totale = totale + this.RenderPietanzePerCategoria(device, categoria, i);
			}

			return totale;
		}

		private int RenderPietanzePerCategoria(Due_OrderManDevice device, zennoLia.Categoria s, int indexCategoria)
		{
			string listItemCode = this.GetCodeCategoria(indexCategoria);

			Display.ListfileOpen(listItemCode);
			Display.SetListType(3, 0, 0, 0);
			Display.PrintOEM(this.GetLocalizedString("DishesList") + s.descrizione + "\r");

			// Only visible dishes are written, so positions in this list match the one-based
			// lookup GetPietanzaByDeviceIndex does on the same visible set.
			List<Pietanza> pietanze = s.GetPietanzeVisibili();

            foreach (Pietanza pietanza in pietanze)
			{
				Display.PrintOEM(pietanza.descrizione.ToString(string.Empty, 18, 0, ' ') + "\r");
			}

			Display.ListfileClose();
			return pietanze.Count;
		}
	}
}
