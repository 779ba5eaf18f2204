namespace FenreTix.Classes.Xml
{
    /// <summary>
    /// Root interface of the objects that serialize themselves into xml and
    /// deserialize themselves from it through their serialization processor.
    /// </summary>
    public interface MITEBEX_IXmlSerializableDeserializable :
        MITEBEX_IXmlSerializable,
        MITEBEX_IXmlDeserializable,
        MITEBEX_IHasSerializationProcessor
    {
    }

    /// <summary>
    /// A list of xml serializable/deserializable items.
    /// </summary>
    public interface MITEBEX_IXmlSerializableDeserializableList<T> :
        MITEBEX_IXmlWeakTypedSerializableDeserializableList<T>,
        MITEBEX_IXmlSerializableDeserializable
    {
    }
}
