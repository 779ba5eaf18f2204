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
    /// <summary>
    /// An xml serializable object of type TOwner holding a serializable container of TObject items.
    /// </summary>
    public interface MITEBEX_IHasXmlSerializableContainer<TObject, TOwner> : MITEBEX_IHasXmlSerializableContainer, FenreTix.Classes.Xml.MITEBEX_IXmlSerializableDeserializable
    {
    }
}
