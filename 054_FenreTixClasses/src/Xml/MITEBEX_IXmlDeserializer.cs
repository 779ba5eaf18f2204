using System;
using System.Xml;
using System.Collections.Generic;//Necessaria per la classe List

namespace FenreTix.Classes.Xml
{
    //Interfaccia per i deserializzatori XML
    public interface MITEBEX_IXmlDeserializer
    {
        //Restituisce la deserializzazione dell' xmlnode all' interno di parentNode dal tag "tagName"
        //eredita il valore pre-esistente da "ogg"
        [Obsolete("This method is obsolete. Use a strong-typed alternative instead")]
        T FromParentXmlNode<T>(XmlNode nodoPadre, T ogg, string nomeTag);

        //Restituisce la deserializzazione dell' xmlnode all' interno di parentNode dal tag "tagName"
        //eredita il valore pre-esistente da "ogg"
        [Obsolete("This method is obsolete. Use a strong-typed alternative instead")]
        T FromParentXmlNode<T>(XmlNode nodoPadre, T ogg, string nomeTag, T defval);

        //Restituisce la deserializzazione dell' xmlnode all' interno di parentNode dal tag "tagName"
        //eredita il valore pre-esistente da "ogg"
        [Obsolete("This method is obsolete. Use a strong-typed alternative instead")]
        T FromXmlNode<T>(XmlNode nodo, T ogg);
            
        //Restituisce la deserializzazione di un byte[]
        byte[] FromParentXmlNode_BytesArray(XmlNode parentNode, string tagName, byte[] defVal);

        //Restituisce la deserializzazione di un List<String>
        List<string> FromParentXmlNode_StringList(XmlNode parentNode, string tagName, List<string> defVal);
        
        //Restituisce la deserializzazione di una Stringa
        String FromParentXmlNode_String(XmlNode parentNode, string tagName, String defVal = "");
    
        //Restituisce la deserializzazione di un Integer
        Int32 FromParentXmlNode_Int32(XmlNode parentNode, string tagName, int defVal);

        //Restituisce la deserializzazione di un double
        Double FromParentXmlNode_Double(XmlNode parentNode, string tagName, Double defVal);
        
        //Restituisce la deserializzazione di un Char
        Char FromParentXmlNode_Char(XmlNode parentNode, string tagName, Char defVal);
        
        //Restituisce la deserializzazione di un Float
        float FromParentXmlNode_Float(XmlNode parentNode, string tagName, float defVal);

        //Restituisce la deserializzazione di un bool
        bool FromParentXmlNode_Bool(XmlNode parentNode, string tagName, bool defVal);

        //Restituisce la deserializzazione di un DateTime
        DateTime FromParentXmlNode_DateTime(XmlNode parentNode, string tagName, DateTime defVal);

        //Restituisce la deserializzazione di un Version
        Version FromParentXmlNode_Version(XmlNode parentNode, string tagName, Version defVal);            

        //Restituisce la deserializzazione di un System.Xml.XmlDocument
        XmlDocument FromParentXmlNode_EmbeddedXmlDocumentRoot(XmlNode parentNode, string tagName, XmlDocument defVal);
        
        //Restituisce la deserializzazione di una stringa xml in oggetto 
        //che implementa l'interfaccia MITEBEX_IXmlSerializable attraverso il metodo FromXmlString()
        T FromParentXmlNode_Legacy<T>(XmlNode parentNode, string tagName, T defVal);

        //Restituisce la deserializzazione di una stringa xml in oggetto 
        //che implementa l'interfaccia MITEBEX_IXmlSerializable attraverso il metodo FromXmlString()
        T FromParentXmlNode_IXmlDeserializable<T>(XmlNode parentNode, string tagName, T defVal)
            where T : MITEBEX_IXmlDeserializable;
    }
}
