using Due.Events;
using Due.Sys;
using Due.Utils;

namespace Due.Data
{
    /// <summary>
    /// The storage descriptor
    /// </summary>
    public sealed class Due_StorageState : Due_IHasIdGet, Due_IHasIdGet<int>
    {
        /// <summary>
        /// Class constructor
        /// </summary>
        /// <param name="id">The storage id</param>
        /// <param name="alertQty">The alert quantity</param>
        /// <param name="remainingQty">The remaining quantity</param>
        public Due_StorageState(int id, double alertQty, double remainingQty)
        {
            Id = id; AlertQty = alertQty; RemainingQty = remainingQty;
        }


        #region accessors
        /// <summary>
        /// Gets the storage id
        /// </summary>
        public int Id { get; private set; }

        /// <summary>
        /// Gets the storage remaining quantity
        /// </summary>
        public double RemainingQty { get; private set;}

        /// <summary>
        /// Gets the storage alert quantity
        /// </summary>
        public double AlertQty { get; private set; }
        #endregion
    }
}
