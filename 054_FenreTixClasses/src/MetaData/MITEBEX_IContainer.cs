using FenreTix.Classes.Xml;
using FenreTix.Classes.Trace;

namespace FenreTix.Classes.MetaData
{
    #region INTERFACE MITEBEX_IContainer<T>

    /// <summary>
    /// Interface of void containers
    /// </summary>
    public interface MITEBEX_IContainer<T>:MITEBEX_ITrackingHandler
    {
        /// <summary>
        /// Returns the contained object
        /// </summary>
        /// <returns>The contained object</returns>
        T GetObject();

        /// <summary>
        /// Sets the object in the container
        /// </summary>
        /// <param name="val">The object to contain</param>
        void SetObject(T val);

        /// <summary>
        /// Returns a value indicating if an object may be accepted by the container
        /// </summary>
        /// <param name="val">The object to test</param>
        /// <returns>A value indicating if an object may be accepted by the container</returns>
        bool CanManageObject(T val);
    }

    #endregion

}
