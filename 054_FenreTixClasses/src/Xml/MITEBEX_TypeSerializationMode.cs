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
      ClassAssemblyQualifiedName = 3
    }
}
