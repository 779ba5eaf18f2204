/*
 * Helpers for production centres: a description that is empty for null, and a lookup from a
 * one-based device list position into the manager's GetAll array.
 */
using zennoLia;
using Due.OrderMan.Core.Entities;

namespace Due.OrderMan.Max.Implementors.Rendering.CentriProduzione
{
	public static class RalvaRioCentroProduzioneUtils
	{
		public static string GetCentroProduzioneDescription(CentroProduzione centroProduzione)
		{
			if (centroProduzione == null)
			{
				return string.Empty;
			}

			return centroProduzione.descrizione;
		}

		public static CentroProduzione GetCentroProduzioneByDeviceListIndex(Due_OrderManCentroProduzioneManager cpMan, int index)
		{
			CentroProduzione[] cpArray = cpMan.GetAll();
			
			// Index 1 maps to element 0; 0, negatives and values above the length give null.
			if (index < 1 || cpArray.Length < index) 
			{
				return null;
			}

			return cpArray[index - 1];
		}
	}
}
