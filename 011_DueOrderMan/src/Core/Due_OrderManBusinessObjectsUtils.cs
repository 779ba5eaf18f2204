/*
 * Derives a price from a variation's price fields and gives a quantity parsed from a description
 * prefix. GetPrice picks one of the three price lists (1 = A, 2 = B, 3 = C) and one of three
 * portion sizes, then scales the result. GetQuantityFromDescription reads the number in front of
 * the first "x".
 */
using System;
using Due.Utils;

namespace Due.OrderMan.Core {
	public static class Due_OrderManBusinessObjectsUtils {

		public static double GetPrice(zennoLia.Variazione variazione, zennoLia.kTipoVariazione tipo, int idListino, double portionMultiplier, double priceMultiplier) {
			const double MEZZA = 0.5;
			const double QUARTO = 0.25;

			var res = 0d;
			// Any idListino other than 1, 2 or 3 leaves res at 0, and 0 times priceMultiplier is
			// still 0.
			switch(idListino) {
				case 1:
					// Exact equality works because 1, 0.5 and 0.25 are exact in binary; any other
					// portion, such as 0.33, matches no branch and prices at 0.
					if(Double.Equals(portionMultiplier, 1d)) {
						// A full portion reads prezzoA whatever the tipo; only half and quarter
						// portions split between Pizza fields and the Dim fields.
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoA : variazione.prezzoA;
					} else if(Double.Equals(portionMultiplier, MEZZA)) {
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoA_Mezza : variazione.prezzoA_MezzaDim;
					} else if(Double.Equals(portionMultiplier, QUARTO)) {
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoA_Quarto : variazione.prezzoA_QuartoDim;
					}
					break;

				case 2:
					if(Double.Equals(portionMultiplier, 1d)) {
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoB : variazione.prezzoB;
					} else if(Double.Equals(portionMultiplier, MEZZA)) {
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoB_Mezza : variazione.prezzoB_MezzaDim;
					} else if(Double.Equals(portionMultiplier, QUARTO)) {
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoB_Quarto : variazione.prezzoB_QuartoDim;
					}
					break;

				case 3:
					if(Double.Equals(portionMultiplier, 1d)) {
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoC : variazione.prezzoC;
					} else if(Double.Equals(portionMultiplier, MEZZA)) {
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoC_Mezza : variazione.prezzoC_MezzaDim;
					} else if(Double.Equals(portionMultiplier, QUARTO)) {
						res = (tipo == zennoLia.kTipoVariazione.Pizza) ? variazione.prezzoC_Quarto : variazione.prezzoC_QuartoDim;
					}
					break;
			}

			// Example: list 2, portion 0.5, non-pizza, prezzoB_MezzaDim 4.0, priceMultiplier 2
			// gives 8.0.
			res *= priceMultiplier;

			return res;
		}

		public static int GetQuantityFromDescription(string description, int defaultQty) {
			var descr = description.ToString(string.Empty);
			// Only a lowercase "x" is searched for, and its first occurrence is used.
			var idx = descr.IndexOf("x");
			// An "x" at index 0 also falls back, since it leaves no digits before it, e.g. "x2".
			if(idx <= 0) {
				return defaultQty;
			}
			var qtyDescr = descr.Substring(0, idx);
			// Example: "3x Margherita" gives "3" and returns 3; ToInt32NotNullable gets defaultQty
			// as its fallback argument.
			return qtyDescr.ToInt32NotNullable(defaultQty);
		}

	}
}
