using System;

namespace FenreTix.Classes.Xml
{
    //Interfaccia per i (de)serializzatori XML
    public interface MITEBEX_IXmlSerializerDeserializer : MITEBEX_IXmlSerializer, MITEBEX_IXmlDeserializer
    {
        //Restituisce il nome del tag che viene utilizzato per memorizzare l'informazione 
        //riguardante il tipo dell'oggetto serializzato
        String TypeTagName
        {
            get;
        }        
    }
}
