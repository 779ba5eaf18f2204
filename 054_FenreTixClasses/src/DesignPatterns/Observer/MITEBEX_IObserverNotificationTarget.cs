using FenreTix.Classes.Codes;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DesignPatterns.Observer
{
    /// <summary>
    /// The source or destination of an observer notification.
    /// </summary>
    public interface MITEBEX_IObserverNotificationTarget : MITEBEX_IXmlSerializableDeserializable
    {
        MITEBEX_ICode Code { get; }
    }
}
