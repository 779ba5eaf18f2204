using System;
using System.Runtime.Serialization;
using System.Security;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using FenreTix.Classes.Trace;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.MetaData
{
/// <summary>
    /// Facotria per la serializzazione/deserializzazione di un container Cross di oggetti
    /// </summary>
public sealed class MITEBEX_XmlSerializableContainer : MITEBEX_Container<object>, MITEBEX_IXmlSerializableContainer, ISerializable, IXmlSerializable
{
    // tag nodi atomici
    const string instatiationDateTimeTagName = "insDT";
    const string lastSettingDateTimeTagName = "lsDT";
    const string assignmentsCounterTagName = "asgCount";
    const string requestesNumberTagName = "reqCount";
    const string instXmlTagName = "instXml";

    // flag serializzazione
    private bool _isDeserialized;

    /// <summary>
    /// Nome del tag XML del nodo che rappresenta il container
    /// </summary>
    public string XmlNodeTagName
    {
        get { return GetType().FullName; }
    }

    /// <summary>
    /// Se il container e' già serializzato ritorna la relativa stringa XML che rappresenta
    /// l'oggetto. Se il container non e' ancora serialiazzato, ritorna string.Empty poichè è
    /// un istanza che è compito dell'utilizzatore del container passare poi all'interno del
    /// container e serializzare
    /// </summary>
    public string SerializationXml
    {
        get
        {
            return GetObjectXml();
        }
    }

    /// <summary>
    /// Tramite questa istanza viene gestita la serializzazione/deserializzazione dell'oggetto
    /// </summary>
    public MITEBEX_IXmlSerializerDeserializer SerializationProcessor
    {
        get { return MITEBEX_XmlSerializerDeserializer.Instance; }
    }

    /// <summary>
    /// Se il container e' deserializzato da una rappresentazione XML e quindi se la stringa XML
    /// e' disponibile ettraverso la proprietà 'SerializationXml' allora questo campo e' true
    /// </summary>
    public bool IsDeserialized
    {
        get { return _isDeserialized; }
    }

    /// <summary>
    /// Rappresentazione XML dell'oggetto
    /// </summary>
    private string _serializationXml = String.Empty;

    /// <summary>
    /// Costruttore di default
    /// </summary>
    public MITEBEX_XmlSerializableContainer() { }

    /// <summary>
    /// Costruttore che consumano il cotruttore del container originario da cui viene clonato questo.
    /// </summary>
    /// <param name="info"></param>
    /// <param name="context"></param>
    public MITEBEX_XmlSerializableContainer(SerializationInfo info, StreamingContext context)
    {
        // Read the serialized XML document.
        string s = info.GetString("xmlNodeString");
        FromXmlString(s, MITEBEX_EncodingXml.Unknown);
    }

    /// <summary>
    /// Ritorna la rappresentazione XML interna al contenitore
    /// </summary>
    /// <returns></returns>
    public string GetObjectXml()
    {
        if (_objectInstance == null)
            return _serializationXml;
        else
            return ((MITEBEX_IXmlSerializable)_objectInstance).ToXmlNode().OuterXml;
    }

    /// <summary>
    /// Ritorna il contenitore come stringa in formato XML, utile per esportare via webservice o
    /// per salvare su file
    /// </summary>
    public string ToXmlString(MITEBEX_EncodingXml encoding)
    {
        string xml = MITEBEX_UtilsXml.WrapNodeIntoDom(ToXmlNode()).OuterXml;
        return MITEBEX_UtilsXml.GetEncodedXmlDom(xml, true, encoding);
    }

    /// <summary>
    /// Crea una rappresentazione DOM XML del container e di ogni sua caratteristica atomica
    /// </summary>
    /// <returns>DOM dell'intero container</returns>
    public XmlDocument ToXmlDom()
    {
        return MITEBEX_UtilsXml.WrapNodeIntoDom(ToXmlNode());
    }

    /// <summary>
    /// Crea una rappresentazione XML del container e di ogni sua caratteristica atomica
    /// </summary>
    /// <returns>nodo XML del container</returns>
    public XmlNode ToXmlNode()
    {
        XmlDocument xmlDoc = new XmlDocument();
        XmlNode parentNode = xmlDoc.CreateNode(XmlNodeType.Element, XmlNodeTagName, String.Empty);
        
        SerializeIntoXmlNode(parentNode);

        return parentNode;
    }

    /// <summary>
    /// Serializza l'oggetto 'MITEBEX_XmlSerializableContainer' in un unico nodo, il nodo padre passato come parametro
    /// </summary>
    /// <param name="parentNode">Nodo nel quale serializzare</param>
    public void SerializeIntoXmlNode(XmlNode parentNode)
    {
        SerializationProcessor.SerializeIntoXmlNode(parentNode, AllocationDateTime, instatiationDateTimeTagName);
        SerializationProcessor.SerializeIntoXmlNode(parentNode, LastAssignmentDateTime, lastSettingDateTimeTagName);
        SerializationProcessor.SerializeIntoXmlNode(parentNode, AssignmentsCounter, assignmentsCounterTagName);
        SerializationProcessor.SerializeIntoXmlNode(parentNode, RequestsCounter, requestesNumberTagName);

        // serializzo l'oggeto come nodo XML interno come nodo XML
        if (GetObject() != null)
            SerializationProcessor.SerializeIntoXmlNode(parentNode, GetObject(), instXmlTagName);
        else
            SerializationProcessor.SerializeIntoXmlNode(parentNode, new object(), instXmlTagName);
    }

    /// <summary>
    /// Esporta il 'MITEBEX_XmlSerializableContainer' su un file, al posto di esportarlo direttamente su
    /// stringhettona (tipo Xml)
    /// </summary>
    /// <param name="nomeFile">nomne del file su cui salvare il container</param>
    public void ToXmlFile(string nomeFile)
    {
        MITEBEX_UtilsXml.ToXmlFile(ToXmlNode(), nomeFile);
    }

    /// <summary>
    /// Recupera tutte le informazioni connesse al 'MITEBEX_XmlSerializableContainer' dal DOM passato come
    /// parametro
    /// </summary>
    /// <param name="dom">Dom XmlDom contenente la codifica XML del container</param>
    public void FromXmlDom(XmlDocument dom)
    {
        if (dom == null)
            throw new MITEBEX_ArgumentNullException(578,"dom","Cannot deserialize from a null DOM");

        FromXmlNode(dom.DocumentElement);
    }

    /// <summary>
    /// Esegue la deserializzazione del nodo passato come parametro
    /// </summary>
    /// <param name="nodo">nodo XML dal quale caricare la struttura dati</param>
    public void FromXmlNode(XmlNode nodo)
    {
        if (nodo == null)
            throw new MITEBEX_ArgumentNullException(579, "nodo", "Unable to deserialize because the given xml node is null");

        AllocationDateTime = SerializationProcessor.FromParentXmlNode(nodo, AllocationDateTime, instatiationDateTimeTagName);
        LastAssignmentDateTime = SerializationProcessor.FromParentXmlNode(nodo, LastAssignmentDateTime, lastSettingDateTimeTagName);
        AssignmentsCounter = SerializationProcessor.FromParentXmlNode(nodo, AssignmentsCounter, assignmentsCounterTagName);
        RequestsCounter = SerializationProcessor.FromParentXmlNode(nodo, RequestsCounter, requestesNumberTagName);
        _serializationXml = SerializationProcessor.FromParentXmlNode(nodo, _serializationXml, instXmlTagName, String.Empty);

        _isDeserialized = true;
    }

    /// <summary>
    /// Esegue la deserializzazione di un'istanza del container tramite la stringa xml che lo rappresenta
    /// </summary>
    /// <param name="xml">stringa contenente rappresentazione serializzata XML come stringa</param>
    /// <param name="e">codifica della stringa</param>
    public void FromXmlString(string xml, MITEBEX_EncodingXml e)
    {
        // Recupero il nodo root del xml
        XmlNode node = MITEBEX_UtilsXml.GetDocumentElement(xml, e);

        FromXmlNode(node);
    }

    /// <summary>
    /// Deserializza la struttura dati da un file il cui nome viene passato come parametro
    /// </summary>
    /// <param name="nomeFile">file dal quale importare il dato serializzato</param>
    public void FromXmlFile(string nomeFile)
    {
        XmlNode node = MITEBEX_UtilsXml.GetDocumentElementFromFile(nomeFile);

        FromXmlNode(node);
    }

    /// <summary>
    /// A method to serialize the xml xml into the Binary format
    /// </summary>
    /// <param name="info"></param>
    /// <param name="context"></param>
    [SecurityCritical]
    public void GetObjectData(SerializationInfo info, StreamingContext context)
    {
        // Recupero la rappresentazione XML dell'oggetto atomico
        XmlNode node = ToXmlNode();

        string xml = node.OuterXml;

        info.AddValue("xmlNodeString", xml);
    }

    #region IXmlSerializable Members

    public System.Xml.Schema.XmlSchema GetSchema()
    {
        return null;
    }

    public void ReadXml(System.Xml.XmlReader reader)
    {
        // Read the XML and set the instance constructor.
        string xml = reader.ReadInnerXml();

        FromXmlString(xml, MITEBEX_EncodingXml.Unknown);
    }

    public void WriteXml(System.Xml.XmlWriter writer)
    {
        XmlNode attraversamenti = ToXmlNode();

        writer.WriteNode(attraversamenti.CreateNavigator(), false);
    }

    #endregion

}
}
