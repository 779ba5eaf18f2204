using zennoLia;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using EldaTor;
using log4net;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaComanda {
	public abstract class RalvaRioSpostaComandaGUIBase : RalvaRioComandaBase {
		protected RalvaRioSpostaComandaGUIBase () { }

		protected const int MOVE_FROM_ROOM_AND_TABLE_BUTTON_KEY		= 135;
		protected const int MOVE_FROM_TABLE_IN_CURRENT_ROOM_BUTTON_KEY		= 136;
		protected const int MOVE_TO_ROOM_AND_TABLE_BUTTON_KEY			= 137;
		protected const int MOVE_TO_TABLE_IN_CURRENT_ROOM_BUTTON_KEY		= 138;
		protected const int BUTTON_OK_KEY					= 139;
		protected const int BUTTON_BACK_TO_OPZIONI_KEY				= 140;

		public static void SetDestinationTable (int index,Due_OrderManDevice device) {
			Tavolo tavolo = RalvaRioTavoloUtils.GetTavoloByDeviceListIndex(GetDestinationRoom(device), index);
			SetDestinationTable(device, tavolo);
			if (tavolo == null) {
				// Devo azzerare la sala del tavolo destinazione perche' diciamo che e' il refresh del tavolo destinazione stesso e non la sala.
				// In pratica devo fare il reset anche della sala
				SetDestinationRoom(device, null);
			}
		}

		public static void SetDestinationTable (Due_OrderManDevice device, Tavolo t) {
			device.PropertyBag["SpostaComanda_Tavolo_2"] = t;
		}

		public static Sala GetDestinationRoom (Due_OrderManDevice device) {
			return (Sala) device.PropertyBag["SpostaComanda_Sala_2"];
		}

		public static Tavolo GetDestinationTable(Due_OrderManDevice device) {
			return (Tavolo) device.PropertyBag["SpostaComanda_Tavolo_2"];
		}

		public static Tavolo GetSourceTable (Due_OrderManDevice device) {
			return (Tavolo) device.PropertyBag["SpostaComanda_Tavolo_1"];
		}

		public static void SetSourceTable (int index,Due_OrderManDevice device) {
			Tavolo tavolo = RalvaRioTavoloUtils.GetTavoloByDeviceListIndex(GetSourceRoom(device), index);
			SetSourceTable(device, tavolo);
			if (tavolo == null) {
				// Devo azzerare la sala del tavolo sorgente perche' diciamo che e' il refresh del tavolo sorgente stesso e non la sala.
				// In pratica devo fare il reset anche della sala
				SetSourceRoom(device, null);
			}
		}

		public static void SetSourceTable (Due_OrderManDevice device, Tavolo t) {
			device.PropertyBag["SpostaComanda_Tavolo_1"] = t;
		}

		public static Sala GetSourceRoom (Due_OrderManDevice device) {
			return (Sala) device.PropertyBag["SpostaComanda_Sala_1"];
		}

		public static void SetDestinationRoom (Due_OrderManDevice device, Sala s) {
			device.PropertyBag["SpostaComanda_Sala_2"] = s;
			SetDestinationTable(device, null);
		}

		public static void SetSourceRoom (Due_OrderManDevice device, Sala s) {
			device.PropertyBag["SpostaComanda_Sala_1"] = s;
			SetSourceTable(device, null);
		}
	}
}
