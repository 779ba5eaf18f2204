using System;


namespace FenreTix.Classes.Xml
{
    //DICHIARAZIONE DELL'ENUM PER LE MODALITA' DI SERIALIZZAZIONE TIPO
    public enum MITEBEX_TypeSerializationMode{
      //La proprietà TypeName verrà ignorata
      DontSerialize = 0,
            
      //La proprietà TypeName verrà serializzata come un Attributo
               //<Nome MITEBEX_TypeName="MyClass">Valore</Nome>
      ClassName = 1, 

      //La proprietà TypeName verrà serializzata come un tag Element
               //<Nome>
               //  <MITEBEX_TypeName>MyClass</MITEBEX_TypeName>
               //  <Valore>...</Valore>
               //</Nome>
      ClassFullName = 2,

      //La proprietà TypeName verrà serializzata come un tag Element
               //<Nome>
               //  <MITEBEX_TypeName>MyClass,Version=../Culture=..</MITEBEX_TypeName>
               //  <Valore>...</Valore>
               //</Nome>
      ClassAssemblyQualifiedName = 3,

      //Nomi usati dai file per le stesse modalita'
      ValueAlone = DontSerialize,
      Content = DontSerialize,
      Inner = DontSerialize,
      InnerXmlTokenized = DontSerialize,
      Local = DontSerialize,
      Embedded = DontSerialize,
      ByData = DontSerialize,
      NonSecure = DontSerialize,
      XmlInjection = DontSerialize,
      Default = DontSerialize,
      Full = ClassFullName,
      Assembly = ClassAssemblyQualifiedName,
      AssemblyQualifiedName = ClassAssemblyQualifiedName,
      AlwaysSerializeAnyway = ClassAssemblyQualifiedName,
      OnlyTypeIdentification = ClassAssemblyQualifiedName,
      FullNode = ClassAssemblyQualifiedName,
      NodeObject = ClassAssemblyQualifiedName
    }
}
