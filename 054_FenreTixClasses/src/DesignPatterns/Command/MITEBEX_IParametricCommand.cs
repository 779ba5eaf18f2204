using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DesignPatterns.Command
{
    public interface MITEBEX_IParametricCommand : MITEBEX_IXmlSerializableDeserializable
    {
    }
}
