using System;
using System.ComponentModel;
using System.Xml;
using log4net;
using System.Runtime.Serialization; 
using System.Xml.Serialization;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Log;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.DesignPatterns.Provider;


namespace FenreTix.Classes.DesignPatterns.Factory {
  /// <summary>
  /// Descrive un elemento gestito da una abstract factory, tutti gli elementi creati da queste 
  /// factory ereditano informazioni di base comuni. 
  /// Tutte le factory implementano questa interfaccia
  /// </summary>
  public abstract class MITEBEX_FactoryGeneratedObject : 
    MITEBEX_XmlSerializableDeserializable, MITEBEX_IFactoryGeneratedObject {

    #region Private interface methods

    protected abstract MITEBEX_ICode GetNewCodeInstance();

    #endregion


    #region Private and protected fields and constants

    private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_FactoryGeneratedObject));

    private const string _codeTagName = "code";
    private const string _extendedPropertiesTagName = "extendedProperties";
    private const string _extendedMetadataTagName = "extendedMetadata";

    /// <summary>
    /// Codice di identificazione dell'elemento
    /// </summary>
    protected MITEBEX_ICode _code = null;

    /// <summary>
    /// Gestore dell'elemento
    /// </summary>
    protected MITEBEX_IItemHandler _myHandler = null;
    /// <summary>
    /// Abstract factory that generated this element
    /// </summary>
    protected readonly MITEBEX_IAbstractFactory _creatorFactory = null;

    #endregion

    #region Private and protected interface properties

    private MITEBEX_XmlSerializablePropertyBag _extendedProperties = new MITEBEX_XmlSerializablePropertyBag();
    #endregion


    #region Public and protected services

    /// <summary>
    /// Metainformazioni dell'elemento
    /// </summary>
    [Category("Features")]
    [Browsable(true)]
    [Description("Extended properties of the item")]
    [MITEBEX_DataInterfaceField(MITEBEX_Direction.Out, MITEBEX_KeyType.Unknown)]
    public MITEBEX_IXmlSerializablePropertyBag ExtendedProperties {
      get { return _extendedProperties; }
    }
    #endregion


    #region Public interface properties

    System.Xml.XmlDocument _extendedMetadata = null;

    [Browsable(true)]
    [Description("Extended metadata of the item")]
    [Category("Features")]
    [MITEBEX_DataInterfaceField(MITEBEX_Direction.Out, MITEBEX_KeyType.Unknown)]
    public System.Xml.XmlDocument ExtendedMetadata {
      get { return _extendedMetadata; }
      set { _extendedMetadata = value; }
    }

    #endregion

    protected MITEBEX_FactoryGeneratedObject() {

    }

    protected MITEBEX_FactoryGeneratedObject(MITEBEX_IAbstractFactory creatorFactory) {
      if (creatorFactory == null)
        throw new MITEBEX_ArgumentNullException(945, "creatorFactory", "Cannot allocate a new " + this.GetType().Name + " without a valid creator factory");

      _code = GetNewCodeInstance();
      _creatorFactory = creatorFactory;
    }


    protected MITEBEX_FactoryGeneratedObject(SerializationInfo info, StreamingContext context)
      : base(info, context) {
    }


    /// <summary>
    /// Attributo che contiene il codice di identificazione dell'oggetto
    /// </summary>
    /// <remarks>
    /// Deve essere <b>NOT</b> <b>NULL</b> e deve essere del tipo restituito da GetNewCodeInstance
    /// o di un tipo derivato.
    /// Il codice è l'identificativo del contenuto primario dell'oggetto e viene
    /// mantenuto anche quando l'oggetto viene serializzato su un contenitore 
    /// e posteriormente ricaricato in memoria.
    /// </remarks>
    [Browsable(true)]
    [Category("Identification")]
    [Description("The identification code of the item")]
    public virtual MITEBEX_ICode Code {
      get { return _code; }
      set {
        if (value == null)
          throw new MITEBEX_ArgumentNullException(946, "value", "Cannot assign a null code");

        if (!MITEBEX_UtilsReflection.IsInstanceDerivedFromType(value, this.GetCodeType()))
          throw new MITEBEX_ArgumentException(947, "Cannot assign a code of type " + value.GetType().FullName + ". Codes must be or inherits from " + this.GetCodeType().FullName);

        _code = value;
      }
    }

    /// <summary>
    /// Get the runtime type of the code of the item
    /// </summary>
    /// <returns></returns>
    protected Type GetCodeType() {
      MITEBEX_ICode code = GetNewCodeInstance();
      if (code == null)
        throw new MITEBEX_Exception(948, "Implementation error, the GetNewCodeInstance doesn't returns a valid code instance !");

      return code.GetType();
    }

    /// <summary>
    /// Attributo che contiene il codice di identificazione dell'oggetto
    /// </summary>
    [MITEBEX_DataInterfaceField(MITEBEX_Direction.Out, MITEBEX_KeyType.PrimaryKey)]
    public virtual string CodeString {
      get {
        if (_code == null)
          return string.Empty;

        return _code.Value;
      }
      set {
        if (_code == null) {
          _code = GetNewCodeInstance();
        }

        _code.Value = value;
      }
    }

    #region Interface MITEBEX_IHasParsersHandlerObject implementation

    /// <summary>
    /// See <see cref="MITEBEX_IItemHandler">Parsers handler interface</see>
    /// </summary>
    public MITEBEX_IItemHandler ParentItemHandler {
      get { return _myHandler; }
      set { _myHandler = value; }
    }

    #endregion

    #region Interface IHasCreatorFactory implementation

    /// <summary>
    /// See <see cref="MITEBEX_IAbstractFactory">Abstract factory</see>
    /// </summary>
    public MITEBEX_IAbstractFactory CreatorFactory { get { return _creatorFactory; } }

    #endregion

    #region Interface MITEBEX_IDataSourceFieldSerializable implementation

    /// <summary>
    /// Salva l'elemento nel DataSource specificato aggiornando lo stato interno e serializzando il tutto 
    /// nel datasource specificato
    /// </summary>
    /// <param name="ds">DataSource all'interno del quale salvare l'elemento</param>
    public void SaveToDataSource(MITEBEX_IDAL ds,  MITEBEX_DataSourceSaveMode saveMode,  MITEBEX_IIdentityProfile identity) {
      if (ds == null)
        throw new MITEBEX_ArgumentException(949, string.Format("Can't save the current instance ({2}) in {0} mode using a null data source and the identity {1}", saveMode, identity, this));

      if (_log.IsDebugEnabled) {
        _log.Debug(string.Format("Saving data of {2} to datasource {0} for identity {1}", ds, identity, this));
      }

      try {
        ds.SaveData(this.ToXmlNode(), Code, saveMode, identity);
      } catch (Exception ex) {
        throw new MITEBEX_Exception(950, string.Format("SaveToDataSource: Can't save the current instance ({2}) in {0} mode using the identity {1}", saveMode, identity, this), ex);
      }


      if (_log.IsDebugEnabled) {
        _log.Debug(string.Format("Data saved of {2} to datasource {0} for identity {1}", ds, identity, this));
      }
    }

    #endregion

    #region Interface MITEBEX_IDataSourceObjectManipulator implementation

    /// <summary>
    /// Inizializza l'istanza corrente in base alla chiave remota passata
    /// </summary>
    /// <param name="k">Chiave per la ricerca</param>
    /// <param name="ds">Sorgente dati</param>
    public void Initialize(MITEBEX_ICode k, MITEBEX_IDAL ds, MITEBEX_IIdentityProfile identity) {
      if (ds == null)
        throw new MITEBEX_ArgumentException(951, "Can't initialize the current instance for key '" + k + "' using a null data source");

      if (_log.IsDebugEnabled) {
        _log.Debug(string.Format("Initializing from datasource {0} for key '{1}'", ds, k));
      }

      try {
        // Verifico se è possibile caricare un oggetto per la chiave di ricerca passata
        CheckCodeString(k);

        // Carico i dati
        XmlNode n = ds.LoadData(k, identity);

        // Inizializzo
        Initialize(k, n, identity);

      } catch (Exception ex) {
        throw new MITEBEX_Exception(952, "Initialization error for key '" + k + "' using datasource " + ds, ex);
      }

      if (_log.IsDebugEnabled) {
        _log.Debug(string.Format("Initialized from datasource {0} for key {1}", ds, k));
      }
    }

    /// <summary>
    /// Checks if the given code is compatible with the items produced by this factory
    /// </summary>
    /// <param name="code">Code</param>
    protected virtual void CheckCodeString(MITEBEX_ICode code) {
      if (code == null)
        throw new MITEBEX_ArgumentNullException(955, _codeTagName, "A null code is not allowed");

      // Check for invalid code classes insertions
      MITEBEX_ICode c1 = GetNewCodeInstance();
      c1.Value = code.Value;

    }

    /// <summary>
    /// Inizializza l'istanza corrente in base al nodo XML passato
    /// </summary>
    /// <param name="k">Chiave di ricerca utilizzata per il caricamento dei dati</param>
    /// <param name="data">Nodo XML corrispondente all'oggetto corrente</param>
    public virtual void Initialize(MITEBEX_ICode k, XmlNode data, MITEBEX_IIdentityProfile identity) {
      if (_log.IsDebugEnabled) {
        _log.Debug("Initializing for key " + k);
      }
      // Effettuo il dispatching del nodo
      this.FromXmlNode(data);
    }


    /// <summary>
    /// Cancella il dato dalla fonte dati remota
    /// </summary>
    /// <param name="ds"></param>
    public void DeleteOnDataSource(MITEBEX_IDAL ds,  MITEBEX_IIdentityProfile identity) {
      if (ds == null)
        throw new MITEBEX_ArgumentException(958, "Can't delete the current instance using a null data source");

      if (_log.IsDebugEnabled) {
        _log.Debug(string.Format("Deleting current object ({1}) from datasource {0}", ds, this));
      }
      try {
        ds.DeleteData(this.Code, identity);
      } catch (Exception ex) {
        throw new MITEBEX_Exception(959, "Delete error", ex);
      }

      if (_log.IsDebugEnabled) {
        _log.Debug(string.Format("Deleted current object ({1}) from datasource {0}", ds, this));
      }
    }


    public virtual void SaveData(MITEBEX_DataSourceSaveMode saveMode,  MITEBEX_IIdentityProfile identity) {
      if (!CanSave) {
        throw new MITEBEX_SaveException(1219, this, "Can't save the current object, because the serialization support doesn't allow to proceed: " + this.ToString());
      }

      try {
        // Auto save
        SaveToDataSource(this.ParentItemHandler.CreatorFactory.Source, saveMode,  identity);
        // Save children
        SaveChildren(saveMode, identity);
      }
      catch (Exception ex1) {
        throw new MITEBEX_SaveException(1218, this, "Save error", ex1);
      }
    }

    
    /// <summary>
    /// Save children of the instance
    /// </summary>
    /// <param name="saveMode"></param>
    /// <param name="identity"></param>
    protected virtual void SaveChildren(MITEBEX_DataSourceSaveMode saveMode,  MITEBEX_IIdentityProfile identity) { }


    [MITEBEX_DataInterfaceField(MITEBEX_Direction.In, MITEBEX_KeyType.Unknown)]
    public bool CanSave {
      get {
        if (this.ParentItemHandler == null)
          return false;
        if (this.ParentItemHandler.CreatorFactory == null)
          return false;
        if (this.ParentItemHandler.CreatorFactory.Source == null)
          return false;
        if (!this.ParentItemHandler.CreatorFactory.Source.CheckIfDataSaveIsAllowed(this.Code, MITEBEX_IdentityProfile.CreateSuperAdministrator()))
          return false;


        return true;
      }
    }


    #endregion

    #region Interface Initialize implementation

    /// <summary>
    /// Inizializza l'istanza corrente in base alla chiave remota passata
    /// </summary>
    /// <param name="k">Chiave per la ricerca</param>
    public void Initialize(MITEBEX_ICode k, MITEBEX_IIdentityProfile identity) {

      if (k == null)
        throw new MITEBEX_ArgumentNullException(960, "k", "Can't initialize the current instance using a null key");

      this.Initialize(k, ParentItemHandler.CreatorFactory.Source , identity);
    }

    #endregion

    #region Interface IDelete implementation

    /// <summary>
    /// Rimuove l'elemento corrente
    /// </summary>
    public void Delete(MITEBEX_IIdentityProfile identity) {
      try {
        DeleteOnDataSource(this.ParentItemHandler.CreatorFactory.Source,  identity);
        if (!this.ParentItemHandler.IsInstanceDeleted)
          this.ParentItemHandler.NotifyDeletion();

      } catch (Exception ex) {
        throw new MITEBEX_Exception(961, "Delete error in object: " + this, ex);
      }
    }

    #endregion

    #region Interface MITEBEX_IXmlSerializableDeserializable implementation

    /// <summary>
    /// Converte l'oggetto corrente in un nodo XML 
    /// </summary>
    /// <param name="parentNode">Il nodo XML che conterrà la rappresentazione dell'oggetto corrente</param>
    public override void SerializeIntoXmlNode(XmlNode parentNode) {
      base.SerializeIntoXmlNode(parentNode);
      
      // Node "code"
      SerializationProcessor.SerializeIntoXmlNode_IXmlSerializable(parentNode, (MITEBEX_IXmlSerializable)_code, _codeTagName, MITEBEX_TypeSerializationMode.NonSecure);

      // Node "extendedProperties"
      SerializationProcessor.SerializeIntoXmlNode_IXmlSerializable(parentNode, _extendedProperties, _extendedPropertiesTagName, MITEBEX_TypeSerializationMode.NonSecure);

      // Extended info
      SerializationProcessor.SerializeIntoXmlNode_EmbeddedXmlDocumentRoot(parentNode, _extendedMetadata, _extendedMetadataTagName, MITEBEX_TypeSerializationMode.NonSecure);
    }


    /// <summary>
    ///  Deserializza l'oggetto corrente partendo da un nodo XML di rappresentazione
    /// </summary>
    /// <param name="nodo">Il nodo di rappresentazione</param> 
    public override void FromXmlNode(XmlNode nodo) {
      if (nodo == null)
        throw new MITEBEX_ArgumentNullException(962, "nodo", "Unable to deserialize " + GetType().Name + " because the given xml node is null");

      try {
        if (_code == null) {
          _code = GetNewCodeInstance();
        }

        // Node "code"
        _code = SerializationProcessor.FromParentXmlNode_IXmlDeserializable(nodo, _codeTagName, _code);
      
        // Node "extendedProperties"
        _extendedProperties = SerializationProcessor.FromParentXmlNode_IXmlDeserializable(nodo, _extendedPropertiesTagName, _extendedProperties);

        // Extended info
        _extendedMetadata = SerializationProcessor.FromParentXmlNode_EmbeddedXmlDocumentRoot(nodo, _extendedMetadataTagName, _extendedMetadata);


      } catch (Exception ex) {
        string s = "Unable to deserialize " + this.GetType().Name;
        long errorCode = 1139;
        MITEBEX_LogUtils.Error(_log, errorCode, s, ex);

        throw new MITEBEX_DeserializationException(errorCode, s, ex);
      }
    }

    #endregion

    #region Operators overloading

    /// <summary>
    /// Verifica se due item generati da factory sono uguali.
    /// </summary>
    /// <remarks>
    /// L'uguaglianza dipende dal valore di <see cref="CodeString"/>.
    /// </remarks>
    /// <param name="l1">Primo operando</param>
    /// <param name="l2">Secondo operando</param>
    /// <returns>True se gli operandi sono uguali</returns>
    public static bool operator ==(MITEBEX_FactoryGeneratedObject l1, MITEBEX_FactoryGeneratedObject l2) {
      if (object.ReferenceEquals(l1, l2))
        return true;
      if (object.ReferenceEquals(l1, null) || object.ReferenceEquals(l2, null))
        return false;

      return l1.CodeString == l2.CodeString;
    }

    /// <summary>
    /// Verifica se due oggetti sono differenti
    /// </summary>
    /// <param name="l1">Primo oggetto da verificare</param>
    /// <param name="l2">Secondo oggetto da verificare</param>
    /// <returns>Vero se i due oggetti sono differenti</returns>
    public static bool operator !=(MITEBEX_FactoryGeneratedObject l1, MITEBEX_FactoryGeneratedObject l2) {
      return !(l1 == l2);
    }
    #endregion

    #region Overridden inherited methods

    /// <summary>
    /// Verifica se un oggetto è uguale all'oggetto corrente
    /// </summary>
    /// <param name="obj">Oggetto da verificare</param>
    /// <returns>Vero se l'oggetto passato è uguale all'istanza corrente</returns>
    public override bool Equals(object obj) {
      if (obj == null)
        return false;

      MITEBEX_IFactoryGeneratedObject parser = obj as MITEBEX_IFactoryGeneratedObject;
      if (parser == null) {
        return false;
      }

      return this.CodeString == parser.CodeString;
    }

    /// <summary>
    /// Ritorna una rappresentazione di questa istanza sotto forma di stringa
    /// </summary>
    /// <returns>La stringa rappresentativa dell'oggetto</returns>
    public override string ToString() {
      return string .Format (  "Factory generated object '{0}'" , this.CodeString);
    }

    /// <summary>
    /// Metodo di HASH
    /// </summary>
    /// <returns>Il codice hash generato</returns>
    public override int GetHashCode() {
      return MITEBEX_Utils.SafeCastToString(CodeString).GetHashCode();
    }

    #endregion


  }

}
