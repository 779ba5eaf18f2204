using FenreTix.Classes.Plugins;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Services;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.MetaData
{
    #region INTERFACE MITEBEX_IHasContainer<T>
    /// <summary>
    /// Interface of the objects related to a container.
    /// </summary>
    /// <typeparam name="T">The type of the object in the container</typeparam>
    public interface MITEBEX_IHasContainer<T>
    {
        MITEBEX_IContainer<T> MetaData { get; set; }
        MITEBEX_IContainer<T> GetMetaData();
        bool SetMetaData(MITEBEX_IContainer<T> md);
    }
    #endregion
}
