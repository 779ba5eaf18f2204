/*
 * Holds the id, row, variation id and variation kind of one variation on a preordered dish; the
 * constructor sets them and the getters only read them.
 */
namespace Due.OrderMan.Core {
	public class Due_OrderManPreorderedDishVariationInfo {
		private int id;
		private int row;
		private int variationId;
		private int variationKind;

		public Due_OrderManPreorderedDishVariationInfo(int id, int row, int variationId, int variationKind) {
			this.id = id;
			this.row = row;
			this.variationId = variationId;
			this.variationKind = variationKind;
		}

		public int Id {
			get { return id; }
		}
		public int Row {
			get { return row; }
		}

		public int VariationId {
			get { return variationId; }
		}
		
		public int VariationKind {
			get { return variationKind; }
		}
	}
}
