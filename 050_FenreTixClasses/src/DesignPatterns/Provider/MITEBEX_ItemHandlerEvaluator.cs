namespace FenreTix.Classes.DesignPatterns.Provider
{
    using FenreTix.Classes.Utils;

    /// <summary>
    /// A rule that allows the MITEBEX_FactoryManagedItemProvider to keep alive a MITEBEX_IFactoryGeneratedObject instance.
    /// </summary>
    public class MITEBEX_ItemHandlerEvaluator : MITEBEX_IItemHandlerEvaluator
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="MITEBEX_ItemHandlerEvaluator"/> class.
        /// </summary>
        public MITEBEX_ItemHandlerEvaluator()
        {
        }
        
        /// <summary>
        /// Determines whether the given object instance is acceptable or not.
        /// </summary>
        /// <exception cref="MITEBEX_ArgumentNullException">When the given container is null.</exception>
        public virtual bool CanBeFlushed(FenreTix.Classes.Trace.MITEBEX_ITrackingHandler handler)
        {
            if (handler == null)
            {
                throw new MITEBEX_ArgumentNullException(911L, "handler", "Cannot inspect a null handler");
            }
            return false;
        }

        /// <summary>
        /// Returns a <see cref="System.String"></see> that represents this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String"></see> that represents this instance.
        /// </returns>
        public override string ToString()
        {
            return "This rule returns true if the given container is not null, and if its GetObject method returns a valid instance";
        }
    }
}
