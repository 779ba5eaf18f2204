/*
 * Describes one dish row of a preorder, with values that are fixed at construction and a list of
 * variations that grows through Add.
 */
using System.Collections.Generic;

namespace Due.OrderMan.Core {
	public class Due_OrderManPreorderedDishInfo {
		/// <summary>
		/// The zero initializer is always replaced by the constructor argument.
		/// </summary>
		private int preorderId = 0;
		private int id;
		private int row;
		private int turn;
		private int dishId;
		private double quantity;
		private List<Due_OrderManPreorderedDishVariationInfo> variations;

		public Due_OrderManPreorderedDishInfo(int preorderId, int id, int row, int turn, int dishId, double quantity) {
			this.preorderId = preorderId;
			this.id = id;
			this.row = row;
			this.turn = turn;
			this.dishId = dishId;
			this.quantity = quantity;
			// Starts empty, so Variations() never returns null.
			this.variations = new List<Due_OrderManPreorderedDishVariationInfo>();
		}

		public int PreorderId {
			get { return preorderId; }
		}

		public int Id {
			get { return id; }
		}

		public int Row {
			get { return row; }
		}

		public int Turn {
			get { return turn; }
		}

		public int DishId {
			get { return dishId; }
		}

		public double Quantity {
			get { return quantity; }
		}

		public void Add(Due_OrderManPreorderedDishVariationInfo variation) {
			variations.Add(variation);
		}

		/// <summary>
		/// Returns the live internal list, not a copy, so changes made by a caller show up in this
		/// object.
		/// </summary>
		public List<Due_OrderManPreorderedDishVariationInfo> Variations() {
			return variations;
		}

	}
}
