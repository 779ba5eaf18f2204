using System;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Utils;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Log;
using FenreTix.Classes.Security;



namespace FenreTix.Classes.DesignPatterns.Factory {
  /// <summary>
  /// Generic abstract factory
  /// </summary>
  public abstract class MITEBEX_AbstractFactory:MITEBEX_GenericAbstractFactory<MITEBEX_IFactoryGeneratedObject>, MITEBEX_IAbstractFactory{

    /// <summary>
    /// Override this method to add supported basic types, 
    /// assigning the SupportedBasicTypes array.
    /// If the basic supported types are not allocated in the given method the factory
    /// thrown an exception when constructed. 
    /// This method is called when the factory is created.
    /// </summary>
    public abstract void InitializeSupportedBasicTypesArray();

    public Type[] SupportedBasicTypes {
      get;
      protected set;
    }


    /// <summary>
    /// Constructor
    /// </summary>
    /// <param name="ds">Datasource</param>
    protected MITEBEX_AbstractFactory(MITEBEX_IDAL ds):base(ds) {
      InitializeSupportedBasicTypesArray();
      if (SupportedBasicTypes == null)
        throw new MITEBEX_Exception(934, "Fatal error, the implementation of the factory doesn't allocate an instance for the SupportedBasicTypes array");

      if (SupportedBasicTypes.Length == 0)
        throw new MITEBEX_Exception(935, "Fatal error, the implementation of the factory doesn't declare at least one supported class type");
    }

    /// <summary>
    /// Checks if the current factory is able to generate instances of the given type.
    /// The method checks also when the type is derived from base types, because abstract factory 
    /// is oriented to handle inherited objects
    /// </summary>
    /// <param name="t">Dynamic type of the object</param>
    /// <returns>True if the factory is able to generate instances of the given type</returns>
    public virtual bool CanGenerateInstancesOfType(Type t) {
      if (t == null)
        throw new MITEBEX_ArgumentNullException(938, "t",  "Cannot evaluate a null type reference for instantiation capabilities");

      if (t.IsAbstract)
        return false;

      if (t.IsArray)
        return false;

      if (t.IsEnum)
        return false;

      if (t.IsInterface)
        return false;


      // Vero se il tipo cercato corrisponde esattamente ad uno dei tipi base supportati
      foreach (Type t1 in SupportedBasicTypes) {
        if (t1.Equals(t))
          return true;
      }

      // Vero se il tipo cercato corrisponde ad un tipo derivato da uno dei tipi base supportati
      foreach (Type t1 in SupportedBasicTypes) {
        if (MITEBEX_UtilsReflection.IsTypeDerivedFromType(t, t1))
          if (MITEBEX_UtilsReflection.TypesHasIdenticalConstructors(t, t1)) {
            return true;
          }
      }

      return false;
    }

    /// <summary>
    /// Check if the given key is decodifiable in a valid type to instantiate
    /// </summary>
    /// <param name="key"></param>
    /// <returns>True if the given key has a type that is supported by the current abstract factory</returns>
    public bool CanGenerateInstancesOfKey(MITEBEX_ICode key)  {
      try {
        Type t = GetRequestedObjectTypeFromKey(key);
        return (t != null) && CanGenerateInstancesOfType(t);
      } catch {
        return false;
      }
    }

    /// <summary>
    /// Inizializza l'istanza dell'oggetto
    /// </summary>
    /// <param name="key">Codice di inizializzazione</param>
    /// <param name="o">Oggetto da inizializzare</param>
    /// <param name="identity">identity</param>
    protected override void InitializeItem(MITEBEX_ICode key, MITEBEX_IFactoryGeneratedObject o, MITEBEX_IIdentityProfile identity) {
      if (key == null)
        throw new MITEBEX_ArgumentNullException(943, "key", "The given key is null !");

      if (o == null)
        throw new MITEBEX_ArgumentException(944, "Cannot initialize a null item !", "o");

      o.Initialize(key, Source,  identity);
    }

    #region Overridden inherited methods

    public override string ToString() {
      return string.Format("Abstract factory: {0} basic types supported", SupportedBasicTypes.Length);
    }

    #endregion
  }
}
