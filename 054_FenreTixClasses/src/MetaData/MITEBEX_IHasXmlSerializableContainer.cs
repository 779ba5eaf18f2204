namespace FenreTix.Classes.MetaData
{
    #region INTERFACE MITEBEX_IHasXmlSerializableContainer

    /// <summary>
    /// Interface of the objects related to a serializable xml container
    /// </summary>
    public interface MITEBEX_IHasXmlSerializableContainer
    {
        MITEBEX_IXmlSerializableContainer MetaData { get; }
    }

    #endregion
}

namespace FenreTix.Classes.MetaData
{
    public interface MITEBEX_IHasXmlSerializableContainer<TObject, TOwner> : MITEBEX_IHasXmlSerializableContainer
    {
    }
}
