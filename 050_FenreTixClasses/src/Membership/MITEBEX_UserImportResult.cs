using FenreTix.Classes.DesignPatterns.Provider;

namespace FenreTix.Classes.Membership
{
    /// <summary>
    /// Result of a user import
    /// </summary>
    public class MITEBEX_UserImportResult
    {
        /// <summary>
        /// gets or set whether the item has been created
        /// </summary>
        public bool CreatedAsNew { get; set; }

        /// <summary>
        /// gets or sets the imported / updated item
        /// </summary>
        public MITEBEX_IItemHandler Item { get; set; }
    }
}
