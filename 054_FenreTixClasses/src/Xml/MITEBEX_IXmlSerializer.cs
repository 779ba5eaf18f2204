using System;
using System.Xml;
using System.Collections.Generic;//Necessaria per la classe List

namespace FenreTix.Classes.Xml
{
    //Interfaccia per i serializzatori XML
    public interface MITEBEX_IXmlSerializer
    {
        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe MITEBEX_StringList
        XmlNode SerializeIntoXmlNode_StringList(XmlNode parentNode, List<String> ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" uc un byte[]
        XmlNode SerializeIntoXmlNode_BytesArray(XmlNode parentNode, byte[] ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe String (System.String)
        XmlNode SerializeIntoXmlNode_String(XmlNode parentNode, String ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe Int32 (System.Int32)
        XmlNode SerializeIntoXmlNode_Int32(XmlNode parentNode, Int32 ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe Boolean (System.Boolean)
        XmlNode SerializeIntoXmlNode_Bool(XmlNode parentNode, bool ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe Int64 (System.Int64)
        XmlNode SerializeIntoXmlNode_Int64(XmlNode parentNode, Int64 ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" di un'oggetto che implementa l'intefaccia MITEBEX_IXmlSerializable
        XmlNode SerializeIntoXmlNode_IXmlSerializable(XmlNode parentNode, MITEBEX_IXmlSerializable ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.ClassAssemblyQualifiedName);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe Double (System.Double)
        XmlNode SerializeIntoXmlNode_Double(XmlNode parentNode, Double ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);
        
        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe Float (System.Single)
        XmlNode SerializeIntoXmlNode_Float(XmlNode parentNode, Single ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe Decimal (System.Decimal)
        XmlNode SerializeIntoXmlNode_Decimal(XmlNode parentNode, decimal ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe Version (System.Version)
        XmlNode SerializeIntoXmlNode_Version(XmlNode parentNode, Version ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe DateTime (System.DateTime)
        XmlNode SerializeIntoXmlNode_DateTime(XmlNode parentNode, DateTime ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe Char (System.Char)
        XmlNode SerializeIntoXmlNode_Char(XmlNode parentNode, Char ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" della classe XmlDocument (System.Xml.XmlDocument)
        XmlNode SerializeIntoXmlNode_EmbeddedXmlDocumentRoot(XmlNode parentNode, XmlDocument ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" trasformandolo assumendolo come di tipo MITEBEX_IXmlSerializable
        //e richiamando il metodo ToXmlString()
        //parentNode : nodo padre in cui aggiungere l'XmlNode di serializzazione
        //ogg        : oggetto da serializzare
        //tagName    : nome XmlTag del sub-nodo che verrà aggiunto a parentNode contenente la serializzazione dell'oggetto "ogg" 
        XmlNode SerializeIntoXmlNode_Legacy<T>(XmlNode parentNode, T ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.ClassAssemblyQualifiedName);

        //Aggiunge un nuovo xmlnode a "nodoPadre" 
        //che rappresenta la serializzazione di "ogg" provandoli tutti consecutivamente
        //questo meccanismo viene usato quando si deve serializzare un tipo che non è direttamente riconducibile ad uno dei tipi qui supportati
        //parentNode : nodo padre in cui aggiungere l'XmlNode di serializzazione
        //ogg        : oggetto da serializzare
        //tagName    : nome XmlTag del sub-nodo che verrà aggiunto a parentNode contenente la serializzazione dell'oggetto "ogg" 
        //IMPLEMENTAZIONE DEPRECATA: USARE UNO DEI METODI DA SUPPORTATI
        [Obsolete("This method is obsolete. Use a strong-typed alternative instead")]
        XmlNode SerializeIntoXmlNode(XmlNode parentNode, object ogg, String tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.ClassAssemblyQualifiedName);
    }
}
