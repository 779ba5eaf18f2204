using System.Xml;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Codes;

namespace FenreTix.Classes.DesignPatterns.Command {
  public class MITEBEX_ParametricCommand:MITEBEX_XmlSerializableDeserializable, MITEBEX_IParametricCommand {
    private const string _parametersTagName = "parameters";
    private const string _nameTagName = "name";

    private const string _codeTagName = "code";
    private const string _targetDeviceCodeTagName = "deviceCode";


    private MITEBEX_XmlSerializableStringList _parameters = new MITEBEX_XmlSerializableStringList();

    public MITEBEX_ParametricCommand() {
    }


    public MITEBEX_ParametricCommand(SerializationInfo info, StreamingContext context)
      : base(info, context) {
    }

    public MITEBEX_ICode Code {
      get;
      set;
    }


    public MITEBEX_XmlSerializableStringList Parameters {
      get { return _parameters; }
    }


    public string Name {
      get;
      set;
    }


    /// <summary>
    /// Converte l'oggetto corrente in un nodo XML 
    /// </summary>
    /// <param name="parentNode">Il nodo XML che conterrà la rappresentazione dell'oggetto corrente</param>
    public override void SerializeIntoXmlNode(XmlNode parentNode) {
      // Chiamo il metodo della super classe che andrà a creare il nodo radice
      base.SerializeIntoXmlNode(parentNode);

      // Creo il nodo "name"
      SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Name, _nameTagName, MITEBEX_TypeSerializationMode.NonSecure);

      // Creo il nodo "parameters"
      SerializationProcessor.SerializeIntoXmlNode(parentNode, _parameters, _parametersTagName, MITEBEX_TypeSerializationMode.NonSecure);

      SerializationProcessor.SerializeIntoXmlNode( parentNode, Code, _codeTagName, MITEBEX_TypeSerializationMode.NonSecure);

    }


    /// <summary>
    /// Carica l'oggetto corrente partendo da un nodo XML di rappresentazione
    /// </summary>
    /// <param name="nodo">Il nodo di rappresentazione</param> 
    public override void FromXmlNode(XmlNode nodo) {
      Name = SerializationProcessor.FromParentXmlNode_String(nodo, _nameTagName, string.Empty);
      _parameters = SerializationProcessor.FromParentXmlNode(nodo, _parameters, _parametersTagName);
      Code = SerializationProcessor.FromParentXmlNode(nodo, Code, _codeTagName);
    }
  }
}
