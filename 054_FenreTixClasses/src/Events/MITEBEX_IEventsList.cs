using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Events
{
    /// <summary>
    /// A list of events (e.g. the execution log of a script).
    /// </summary>
    public interface MITEBEX_IEventsList : MITEBEX_IXmlSerializableDeserializableList<MITEBEX_IEvent>
    {
    }
}
