using FenreTix.Classes.Xml;
using FenreTix.Classes.Trace;

namespace FenreTix.Classes.MetaData
{
    /// <summary>
    /// Interfaccia di xml serializzabili contenenti proprietà di tipo stringa
    /// </summary>

    #region INTERFACE MITEBEX_IXmlSerializableContainer
    public interface MITEBEX_IXmlSerializableContainer:MITEBEX_IXmlSerializableDeserializable, MITEBEX_IContainer<object>
    {

        /// <summary>
        /// A value indicatin if the container has been deserialized
        /// </summary>
        bool IsDeserialized { get; }

        /// <summary>
        /// Returns the serialized xml
        /// </summary>
        string SerializationXml { get; }
        string GetObjectXml();
    }
    #endregion
}
