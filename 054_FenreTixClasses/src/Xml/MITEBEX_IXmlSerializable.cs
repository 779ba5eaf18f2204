using System;
using System.Xml;
using System.Xml.Serialization;
using System.Collections.Generic;//Necessaria per la classe List


namespace FenreTix.Classes.Xml
{
    //Interfaccia per tutti gli oggetti che possono essere piu' o meno 
    //serializzabili manualmente in una stringa xml e deserializzabili 
    //manualmente, a partire da una stringa xml
    public interface MITEBEX_IXmlSerializable :  MITEBEX_IHasXmlNodeTagName
    {
        //Serializza l'oggetto in un XmlDocument (System.Xml)    
        XmlDocument ToXmlDom();

        //Serializza l'oggetto in un XmlNode (System.Xml) 
        XmlNode ToXmlNode();

        //Serializza l'oggetto in un XmlNode (System.Xml) concatenando l'output alla lista dei nodi 
        //figli del nodoPadre specificato come parametro
        void SerializeIntoXmlNode(XmlNode parentNode);



        //Salva una rappresentazione serializzata in XML di se stesso sotto forma di un file chiamato "nomeFile"
        //Questo file può essere successivamente riutilizzato per ricostruire un oggetto di questa classe 
        //richiamando il metodo statico FromXmlString e passandogli la stringa XML ottenuta dalla lettura del file "nomeFile"
        void ToXmlFile(String nomeFile);

        //Serializza una rappresentazione serializzata in XML di se stesso 
        String ToXmlString(MITEBEX_EncodingXml encoding);
    }

}
