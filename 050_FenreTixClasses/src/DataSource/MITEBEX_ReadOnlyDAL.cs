/*
 * Defines an abstract base for read-only data sources that return an XmlNode for a code and an
 * identity profile. LoadData wraps the subclass's ExecuteLoadData between a DataLoading event and
 * a DataLoaded event. Each instance holds the non-null service given at construction (exposed as
 * Parent), a code string and an optional code type. The code string and the type's
 * assembly-qualified name are written and read under fixed tag names. FromXmlNode resolves the
 * stored type name back to a Type, and GetNewCode then uses that Type to build new code objects by
 * reflection.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Xml;
using System.Xml.Serialization;
using System.Reflection;
using System.Xml.Schema;
using System.Runtime.Remoting.Metadata.W3cXsd2001;

using log4net;

using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;


namespace FenreTix.Classes.DataSource
{
    public abstract class MITEBEX_ReadOnlyDAL : MITEBEX_XmlSerializableDeserializable, MITEBEX_IReadOnlyDAL
    {
        public event EventHandler<MITEBEX_DataSourceLoadingEventArgs> DataLoading;
        public event EventHandler<MITEBEX_DataSourceLoadedEventArgs>  DataLoaded;

        public MITEBEX_ReadOnlyDAL(MITEBEX_IService environmentHook) : base()
        {
            // The message concatenates this, which calls ToString while CodeString is still empty,
            // so a null hook reports a name like "SomeDal()".
            if              (environmentHook == null)
                throw new   MITEBEX_ArgumentNullException(1255L, "environmentHook", "Unable to allocate '" + this + "' using a null " + typeof(MITEBEX_IService));

            _environmentHook =                             environmentHook;
        }

        private readonly    MITEBEX_IService                          _environmentHook;
        
        /// <summary>
        /// Combines the runtime type with the code: a subclass with code "ABC" prints as
        /// "Namespace.SubDal(ABC)", and as "Namespace.SubDal()" before any code is set.
        /// </summary>
        public override string                                    ToString                          ()
        {
            return                                              GetType() + "(" + CodeString + ")";
        }

        #region MITEBEX_IReadOnlyDAL
        /// <summary>
        /// The order is fixed: DataLoading fires before the subclass runs and DataLoaded after it,
        /// and the node is then returned unchanged. If ExecuteLoadData throws, DataLoaded is not
        /// raised.
        /// </summary>
        public XmlNode                                            LoadData                          (MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
                                                                PreLoadData(key, identity);

            XmlNode                                             data               =                  ExecuteLoadData(key, identity);

                                                                PostLoadData(key, data, identity);
            return                                              data;
        }
        protected abstract XmlNode                                ExecuteLoadData                   (MITEBEX_ICode key, MITEBEX_IIdentityProfile identity);
        /// <summary>
        /// An override must call the base method, or DataLoading handlers will stop firing.
        /// </summary>
        protected virtual void                                    PreLoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            // With no subscribers the event field is null, and invoking it would throw a
            // NullReferenceException.
            if                                                  (DataLoading != null)
                                                          DataLoading(this, new MITEBEX_DataSourceLoadingEventArgs(key, identity));
        }
        protected virtual void                                    PostLoadData(MITEBEX_ICode key, XmlNode data, MITEBEX_IIdentityProfile identity)
        {
            if                                                  (DataLoaded != null)
                                                          DataLoaded(this, new MITEBEX_DataSourceLoadedEventArgs((Object) data, key, identity));
        }
        #endregion

        #region MITEBEX_IHasAuthorizationManager
        /// <summary>
        /// Each read asks the subclass again, because nothing is cached here.
        /// </summary>
        public         MITEBEX_IAuthorizationManager                AuthorizationManager
        {
            get {

                return                                        GetAuthorizationManager(); }
        }
        protected abstract MITEBEX_IAuthorizationManager              GetAuthorizationManager();
        #endregion

        #region Codeable properties
        /// <summary>
        /// Starts empty rather than null, so IsValid and ToString work before a code is assigned.
        /// </summary>
        private         string                                    _codeString            =   string.Empty;
        public          string                                    CodeString
                        {
            get {
                                                                return     _codeString; }

            set {
              
              // The value is rejected with error 1275 and the previous code is kept.
              if                                                (!                  value.HasReadableContent())
                    throw new MITEBEX_ArgumentException(1275L, "value", "Cannot set an empty or null code into " + this);

                                                                _codeString =          value;
            }
        }
        public         Type                                     CodeType
        {
            set;
            get;
        }
        public          MITEBEX_ICode                                Code
        {
            get {
                                                                // Each read builds a new MITEBEX_StringCode from the
                                                                // text, whatever CodeType holds, so two reads return
                                                                // distinct objects.
                                                                return  new       MITEBEX_StringCode(CodeString); }
            set{
              if                                                (                   value ==   null)
                    throw new MITEBEX_ArgumentNullException(1274L, "value", "Cannot set a null code into " + this);
                                                                // Routing through CodeString applies the same
                                                                // content check to the incoming code's Value.
                                                                CodeString =          value.Value;
            }
        }
        public          bool                                     IsValid
        {
            get {                                               return              CodeString.HasReadableContent(); }
        }
        #endregion

        #region MITEBEX_IHasParent
        public          MITEBEX_IService                             Parent
        {
            get {                                               return  _environmentHook; }
        }
        #endregion

        #region MITEBEX_ISerializableDeserializable
        /// <summary>
        /// Serialization and FromXmlNode share these tag names, so renaming them stops previously
        /// written XML from loading.
        /// </summary>
        private const string            _codeStringTagName =          "codeString";
        private const string                          _codeTypeTagName   =          "codeType";
                                        
        public override void                                      SerializeIntoXmlNode              (XmlNode parentNode)
        {
                                                                     // The base content is written before the validity
                                                                     // check, so parentNode may already hold base data
                                                                     // when the 1246 exception is thrown.
                                                                     base.SerializeIntoXmlNode(parentNode);

                                                                        if          (!IsValid)
                throw new MITEBEX_InvalidOperationException(1246L, "Cannot serialize an invalid " + GetType() + "(" + this + ")");

                                                                        SerializationProcessor.SerializeIntoXmlNode_String (parentNode, _codeString, _codeStringTagName, MITEBEX_TypeSerializationMode.Assembly);
                                                                        // A missing CodeType is written as an empty string,
                                                                        // which FromXmlNode reads back as "no type" without
                                                                        // error.
                                                                        SerializationProcessor.SerializeIntoXmlNode_String (parentNode, CodeType != null ? CodeType.AssemblyQualifiedName : string.Empty, _codeTypeTagName, MITEBEX_TypeSerializationMode.Assembly);      
        }                   
                                
        public override void                                     FromXmlNode                       (XmlNode nodo)
        {
                                                                  // The setter is bypassed, so a missing tag leaves an
                                                                  // empty code and IsValid false, without any
                                                                  // exception.
                                                                  _codeString                         =   ((MITEBEX_IXmlDeserializer)SerializationProcessor).FromParentXmlNode_String (nodo, _codeStringTagName, string.Empty);

            string                                              codeTypeName                        =   ((MITEBEX_IXmlDeserializer)SerializationProcessor).FromParentXmlNode_String(nodo, _codeTypeTagName, string.Empty);

            if                                                  (_log.IsDebugEnabled)
                                                          _log.DebugFormat("Trying to resolve type name '{0}'...", codeTypeName);

                                                                // This overload of Type.GetType returns null for a
                                                                // name it cannot resolve rather than throwing; the
                                                                // check below makes that an error.
                                                                CodeType                            =          Type.GetType(codeTypeName);

            if                                                  (_log.IsDebugEnabled)
                                                          _log.DebugFormat("Loaded type '{0}' from type name '{1}'", CodeType, codeTypeName);

            // An empty name with a null type is accepted as "no type"; only a non-empty name that
            // fails to resolve raises error 1279.
            if                                                 (codeTypeName.HasReadableContent() && CodeType ==   null)
                throw new MITEBEX_InvalidOperationException       (1279L, "The DAL '" + this + "' is unable to resolve the code type '" + codeTypeName + "'");
            
        }
        #endregion

        public                          MITEBEX_ICode                GetNewCode(string codeValue)
        {
            if                          (CodeType ==   null)
                throw new                MITEBEX_InvalidOperationException(1278L, "The DAL '" + this + "' cannot generate a new code, since a code type hasn't been specified");

                                                              	// CodeType needs a public constructor that takes a
                                                              	// single string, or Activator throws
                                                              	// MissingMethodException. A type that does not
                                                              	// implement MITEBEX_ICode fails the cast with
                                                              	// InvalidCastException.
                                                              	return  (MITEBEX_ICode) Activator.CreateInstance(CodeType, codeValue);
        }

        /// <summary>
        /// All instances and subclasses share one static logger named after this base type.
        /// </summary>
        static                          log4net.ILog            _log               =   LogManager.GetLogger(typeof(MITEBEX_ReadOnlyDAL));
    }
}
