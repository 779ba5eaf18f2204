/*
 * An abstract core service that is built with an application assembly. FromXmlNode reads the
 * product metadata, four contact codes and the plugin descriptors from an XML node, and
 * SerializeIntoXmlNode writes them back. Initialize runs the base initialization and then creates
 * and connects each described plugin by reflection, so FromXmlNode has to run first or the plugin
 * list is still empty. Each contact property finds the contacts service by key, asks it for the
 * item named by its code and caches the handler it gets. Attached services with scripting
 * capabilities are subscribed to a scripting subsystem, which is found lazily.
 */
using System;
using System.Reflection;
using System.Xml;

using FenreTix.Classes.Utils;
using FenreTix.Classes.Services;
using FenreTix.Classes.Xml;
using FenreTix.Classes.DataSource;

using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.Business;
using FenreTix.Classes.Security;
using FenreTix.Classes.Scripting;

namespace FenreTix.Classes.SystemCore
{
    /// <summary>
    /// Classe di base per la definizione dei tipi di Core di sistema. 
    /// Si consiglia di ereditare da questa classe per l'implementazione dei vari tipi di host che dovranno gestire il core
    /// </summary>
    public abstract class MITEBEX_SystemCoreBase : MITEBEX_Service, MITEBEX_ISystemCore
    {
        #region Private data

        #region Constant
        /// <summary>
        /// These XML element names are shared by SerializeIntoXmlNode and FromXmlNode. Renaming one
        /// stops documents written earlier from being read back into that member.
        /// </summary>
        private const string _descriptionTagName = "description";
        private const string _productCopyrightTagName = "productCopyright";
        private const string _productCreditsTagName = "productCredits";
        private const string _productDevelopersTagName = "productDevelopers";
        private const string _productNameTagName = "productName";
        private const string _productTrademarkTagName = "productTrademark";
        private const string _productVersionTagName = "productVersion";
        private const string _startDateTimeTagName = "startDateTime";
        private const string _uptimeTagName = "upTime";

        /// <summary>
        /// These element names hold the four contact codes that the contact properties use to ask
        /// the contacts service for items.
        /// </summary>
        private const string _productCustomerTagName = "productCustomerCode";
        private const string _productTechSupportTagName = "productTechSupportCode";
        private const string _productDeveloperTagName = "productDeveloperCode";
        private const string _productResellerTagName = "productResellerCode";

        private const string _pluginsDiscoveryKeysTagName = "plugins";
        #endregion

        #region Caching Members

        /// <summary>
        /// This is the shared default for all four contact codes. Fields are built from its Value
        /// and deserialization falls back to a Clone, so no field ever holds this static instance
        /// itself.
        /// </summary>
        private static readonly MITEBEX_StringCode _defaultDeveloperCode = new MITEBEX_StringCode( "ctc_0000000000000000001" );

        #endregion

        #region readonly members

        /// <summary>
        /// This is the key that every contact getter passes to FindService to locate the contacts
        /// service.
        /// </summary>
        private readonly MITEBEX_StringCode _contactsServiceKey = new MITEBEX_StringCode( "MITEBEX_ContactService" );
        /// <summary>
        /// It is captured once, when the object is built. Uptime and the serialized start time both
        /// measure from this moment.
        /// </summary>
        private readonly DateTime _startDateTime = DateTime.Now;
        /// <summary>
        /// It is set once in the constructor, which rejects null.
        /// </summary>
        private readonly Assembly _applicationAssembly;

        #endregion

        #region lazy loading members
        /// <summary>
        /// Each handler is fetched on first access and then reused. Nothing clears them, so if
        /// FromXmlNode changes a code later, a contact that was already fetched is not affected.
        /// </summary>
        private MITEBEX_IItemHandler _lazyProductCustomerHandler = null;
        private MITEBEX_IItemHandler _lazyProductTechSupportHandler = null;
        private MITEBEX_IItemHandler _lazyProductDeveloperHandler = null;
        private MITEBEX_IItemHandler _lazyProductResellerHandler = null;

        /// <summary>
        /// This stays null while no scripting subsystem is found, so every call searches again
        /// until one is found.
        /// </summary>
        private MITEBEX_ScriptingSubSystem _lazyScriptingSubSystem = null;
        #endregion

        #region MITEBEX_SystemCoreBase Data members

        /// <summary>
        /// Each code has its own instance with the default value, so FromXmlNode can replace them
        /// one at a time.
        /// </summary>
        private MITEBEX_StringCode _productCustomerCode = new MITEBEX_StringCode( _defaultDeveloperCode.Value );
        private MITEBEX_StringCode _productTechSupportCode = new MITEBEX_StringCode( _defaultDeveloperCode.Value );
        private MITEBEX_StringCode _productDeveloperCode = new MITEBEX_StringCode( _defaultDeveloperCode.Value );
        private MITEBEX_StringCode _productResellerCode = new MITEBEX_StringCode( _defaultDeveloperCode.Value );

        /// <summary>
        /// The list starts empty and is filled only by FromXmlNode. LoadPlugins walks it during
        /// Initialize.
        /// </summary>
        private MITEBEX_PluginDescriptorsList _pluginsDiscoveryKeys = new MITEBEX_PluginDescriptorsList();
        #endregion

        #endregion

        public MITEBEX_SystemCoreBase( Assembly aa )
            : base( null )
        {
            // The assembly is required. A null reference fails right away with code 664, before
            // any field is set.
            if ( aa == null )
            {
                throw new MITEBEX_ArgumentNullException( 664, "aa",
                    "Can't initialize the application core, cause the application assembly reference is null !" );
                //consideriamo l'inizializzazione della risorsa sempre errata
                //in quanto i bene necessario e fondamentale per la gestione
                //corretta del core di sistema 
            }

            this._applicationAssembly = aa;

        }

        #region MITEBEX_ISystemCore Members

        /// <summary>
        /// restituisce un riferimento al contatto intestato al produttore / sviluppatore
        /// dell'applicazione
        /// Se il riferimento è vuoto, restituisce un oggetto evanescente contact
        /// </summary>
        public MITEBEX_IContact ProductDeveloper
        {
            get
            {
                // The first access finds the contacts service and asks it for the developer code's
                // item. The handler is then cached, so later accesses skip the lookup.
                if ( _lazyProductDeveloperHandler == null )
                {
                    // The cast is direct. A service found under the key that does not implement
                    // MITEBEX_IProvider throws InvalidCastException instead of reaching the null
                    // check.
                    MITEBEX_IProvider contactsService = (MITEBEX_IProvider)this.FindService( (MITEBEX_ICode)this._contactsServiceKey );
                    if ( contactsService == null )
                    {
                        throw new MITEBEX_InvalidOperationException( 665, "Cannot retrieve the Product Developer of the System Core, since no Contacts Service was found" );
                    }

                    // The request uses the permanent-cache-with-dynamic-reload behaviour, a new
                    // evaluator for each request, and the core's Identity.
                    this._lazyProductDeveloperHandler = contactsService.GetItem( this._productDeveloperCode, MITEBEX_CacheBehaviour.PermanentCacheWithDynamicReload, new MITEBEX_ItemHandlerEvaluator(), Identity );
                }

                // If GetItem returned null, the field stays null. Each later access retries the
                // whole lookup and throws again if it still gets nothing.
                if ( this._lazyProductDeveloperHandler == null )
                {
                    throw new MITEBEX_InvalidOperationException( 666, "Cannot retrieve the Product Developer of the System Core. The cause is unknow" );
                }

                // The handler's DynamicReference is read on every access rather than stored. The
                // caller gets whatever the handler holds at that moment, cast to a contact.
                return (MITEBEX_IContact)this._lazyProductDeveloperHandler.DynamicReference;
            }
        }

        /// <summary>
        /// restituisce un riferimento al contatto intestato alle assistenze dell'applicazione
        /// Se il riferimento è vuoto, restituisce un oggetto evanescente contact
        /// </summary>
        public MITEBEX_IContact ProductTechSupport
        {
            get
            {
                // This getter follows the same lazy lookup as ProductDeveloper but uses the tech
                // support code, with failure codes 667 and 668.
                if ( this._lazyProductTechSupportHandler == null )
                {
                    MITEBEX_IProvider contactsService = (MITEBEX_IProvider)this.FindService( (MITEBEX_ICode)this._contactsServiceKey );
                    if ( contactsService == null )
                    {
                        throw new MITEBEX_InvalidOperationException( 667, "Cannot retrieve the Product Tech Support of the System Core, since no Contacts Service was found" );
                    }

                    this._lazyProductTechSupportHandler = contactsService.GetItem( this._productTechSupportCode, MITEBEX_CacheBehaviour.PermanentCacheWithDynamicReload, new MITEBEX_ItemHandlerEvaluator(), Identity );
                }

                if ( this._lazyProductTechSupportHandler == null )
                {
                    throw new MITEBEX_InvalidOperationException( 668, "Cannot retrieve the Product Developer of the System Core. The cause is unknow" );
                }

                return (MITEBEX_IContact)this._lazyProductTechSupportHandler.DynamicReference;

            }
        }

        /// <summary>
        /// restituisce un riferimento al contatto intestato al rivenditore
        /// o al distributore dell'applicazione
        /// Se il riferimento è vuoto, restituisce un oggetto evanescente contact
        /// </summary>
        public MITEBEX_IContact ProductReseller
        {
            get
            {
                // This getter follows the same lazy lookup but uses the reseller code, with
                // failure codes 669 and 670.
                if ( this._lazyProductResellerHandler == null )
                {
                    MITEBEX_IProvider contactsService = (MITEBEX_IProvider)this.FindService( (MITEBEX_ICode)this._contactsServiceKey );
                    if ( contactsService == null )
                    {
                        throw new MITEBEX_InvalidOperationException( 669, "Cannot retrieve the Product Reseller of the System Core, since no Contacts Service was found" );
                    }

                    this._lazyProductResellerHandler = contactsService.GetItem( this._productResellerCode, MITEBEX_CacheBehaviour.PermanentCacheWithDynamicReload, new MITEBEX_ItemHandlerEvaluator(), Identity );
                }

                if ( this._lazyProductResellerHandler == null )
                {
                    throw new MITEBEX_InvalidOperationException( 670, "Cannot retrieve the Product Reseller of the System Core. The cause is unknow" );
                }

                return (MITEBEX_IContact)this._lazyProductResellerHandler.DynamicReference;

            }
        }

        /// <summary>
        /// restituisce un riferimento al contatto intestato al cliente dell'applicazione
        /// Se il riferimento è vuoto, restituisce un oggetto evanescente contact
        /// </summary>
        public MITEBEX_IContact ProductCustomer
        {
            get
            {
                // This getter follows the same lazy lookup but uses the customer code, with
                // failure codes 671 and 672.
                if ( this._lazyProductCustomerHandler == null )
                {
                    MITEBEX_IProvider contactsService = (MITEBEX_IProvider)this.FindService( (MITEBEX_ICode)this._contactsServiceKey );
                    if ( contactsService == null )
                    {
                        throw new MITEBEX_InvalidOperationException( 671, "Cannot retrieve the Product Customer of the System Core, since no Contacts Service was found" );
                    }

                    this._lazyProductCustomerHandler = contactsService.GetItem( this._productCustomerCode, MITEBEX_CacheBehaviour.PermanentCacheWithDynamicReload, new MITEBEX_ItemHandlerEvaluator(), Identity );
                }

                if ( this._lazyProductCustomerHandler == null )
                {
                    throw new MITEBEX_InvalidOperationException( 672, "Cannot retrieve the Product Reseller of the System Core. The cause is unknow" );
                }

                return (MITEBEX_IContact)this._lazyProductCustomerHandler.DynamicReference;

            }
        }

        /// <summary>
        /// restistuisce il timestamp di avvio del ui Core di questa applicazione
        /// </summary>
        public DateTime StartDateTime
        {
            get
            {
                return this._startDateTime;
            }
        }


        /// <summary>
        /// Restituisce il tempo in uptime di questa applicazione
        /// </summary>
        public TimeSpan Uptime
        {
            get
            {
                // The value is recomputed from local time on every read. For example, a start at
                // 10:00 read at 12:30 gives 2:30:00, and a change to the system clock shifts the
                // result.
                return DateTime.Now.Subtract( this._startDateTime );
            }
        }

        /// <summary>
        /// Restituisce il crediti di questo applicazione
        /// </summary>
        public string ProductCredits
        {
            // This and the other product metadata properties are set only by FromXmlNode and stay
            // null until it runs.
            get;
            private set;
        }

        /// <summary>
        /// Restituisce il nome di questa applicazione
        /// </summary>
        public string ProductName
        {
            get;
            private set;
        }

        /// <summary>
        /// Restituisce la versione di questa applicazione
        /// </summary>
        public Version ProductVersion
        {
            get;
            private set;
        }

        /// <summary>
        /// Restituisce il trademark di questo applicazione
        /// </summary>
        public string ProductTrademark
        {
            get;
            private set;
        }

        /// <summary>
        /// Restituisce il copyright di questo applicazione
        /// </summary>
        public string ProductCopyright
        {
            get;
            private set;
        }

        /// <summary>
        /// Restituisce la stringa contenenti gli sviluppatori
        /// che hanno concorso nella realizzazione di questa applicazione
        /// </summary>
        public string ProductDevelopers
        {
            get;
            private set;
        }

        /// <summary>
        /// Fornisce una stringa con tutti i dati dei crediti di sistema
        /// </summary>
        public string GetProductCredits()
        {
            // The text is built from five name/value pairs, each in the comma-newline style.
            // ProductVersion must already be set, because ToString is called on it directly.
            String a = String.Empty;

            a += MITEBEX_Utils.GetSimpleParameterValue( "Product name", this.ProductName, 0, false, true, MITEBEX_Utils.MITEBEX_ParameterValuePairStyle.CommaNewLine );
            a += MITEBEX_Utils.GetSimpleParameterValue( "Version", this.ProductVersion.ToString(), 0, false, true, MITEBEX_Utils.MITEBEX_ParameterValuePairStyle.CommaNewLine );
            a += MITEBEX_Utils.GetSimpleParameterValue( "Trademark", this.ProductTrademark, 0, false, true, MITEBEX_Utils.MITEBEX_ParameterValuePairStyle.CommaNewLine );
            a += MITEBEX_Utils.GetSimpleParameterValue( "Copyright", this.ProductCopyright, 0, false, true, MITEBEX_Utils.MITEBEX_ParameterValuePairStyle.CommaNewLine );
            a += MITEBEX_Utils.GetSimpleParameterValue( "Developers", this.ProductDevelopers, 0, false, true, MITEBEX_Utils.MITEBEX_ParameterValuePairStyle.CommaNewLine );

            return a;
        }

        #endregion

        public override string ToString()
        {
            // The fixed prefix comes before the service base's own text.
            return "System core: " + base.ToString();
        }

        #region Overrides for MITEBEX_IService Interface
        public override string Name
        {
            get
            {
                return "Dogma 00";
            }
        }

        public override string XmlNodeTagName
        {
            get
            {
                return "core";
            }
        }


        public override void SerializeIntoXmlNode( XmlNode parentNode )
        {
            // The base members are written first, then each value below is added as an element
            // under the same parent node, in this order.
            base.SerializeIntoXmlNode( parentNode );

            SerializationProcessor.SerializeIntoXmlNode_String( parentNode, Description, _descriptionTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode_String( parentNode, ProductCopyright, _productCopyrightTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode_String( parentNode, ProductCredits, _productCreditsTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode_String( parentNode, ProductDevelopers, _productDevelopersTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode_String( parentNode, ProductName, _productNameTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode_String( parentNode, ProductTrademark, _productTrademarkTagName, MITEBEX_TypeSerializationMode.Embedded );

            SerializationProcessor.SerializeIntoXmlNode( parentNode, this.ProductVersion, _productVersionTagName, MITEBEX_TypeSerializationMode.Embedded );
            // The start time and a snapshot of Uptime taken at the moment of writing are written
            // out, but FromXmlNode never reads them back.
            SerializationProcessor.SerializeIntoXmlNode( parentNode, this._startDateTime, _startDateTimeTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode( parentNode, this.Uptime, _uptimeTagName, MITEBEX_TypeSerializationMode.Embedded );

            SerializationProcessor.SerializeIntoXmlNode( parentNode, this._productCustomerCode, _productCustomerTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode( parentNode, this._productDeveloperCode, _productDeveloperTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode( parentNode, this._productResellerCode, _productResellerTagName, MITEBEX_TypeSerializationMode.Embedded );
            SerializationProcessor.SerializeIntoXmlNode( parentNode, this._productTechSupportCode, _productTechSupportTagName, MITEBEX_TypeSerializationMode.Embedded );

            // The plugin descriptors are written so that a reload can give LoadPlugins the same
            // list.
            SerializationProcessor.SerializeIntoXmlNode( parentNode, this._pluginsDiscoveryKeys, _pluginsDiscoveryKeysTagName, MITEBEX_TypeSerializationMode.Embedded );
        }

        public override void FromXmlNode( XmlNode nodo )
        {
            // A null node is rejected with code 681 before the base reads anything.
            if (nodo == null)
            {
                throw new MITEBEX_ArgumentNullException( 681, "nodo", "Unable to deserialize because the given xml node is null" );
            }

            base.FromXmlNode( nodo );
            // A missing string element becomes an empty string rather than null.
            Description = SerializationProcessor.FromParentXmlNode_String( nodo, _descriptionTagName, string.Empty );
            ProductCopyright = SerializationProcessor.FromParentXmlNode_String( nodo, _productCopyrightTagName, string.Empty );
            ProductCredits = SerializationProcessor.FromParentXmlNode_String( nodo, _productCreditsTagName, string.Empty );
            ProductDevelopers = SerializationProcessor.FromParentXmlNode_String( nodo, _productDevelopersTagName, string.Empty );
            ProductName = SerializationProcessor.FromParentXmlNode_String( nodo, _productNameTagName, string.Empty );
            ProductTrademark = SerializationProcessor.FromParentXmlNode_String( nodo, _productTrademarkTagName, string.Empty );

            // A missing version element becomes new Version(), which is 0.0.
            ProductVersion = SerializationProcessor.FromParentXmlNode<Version>( nodo, new Version(), _productVersionTagName, new Version() );
            // A missing code falls back to a new clone of the default, so each field owns its own
            // instance.
            this._productTechSupportCode = SerializationProcessor.FromParentXmlNode( nodo, this._productTechSupportCode, _productTechSupportTagName, (MITEBEX_StringCode)_defaultDeveloperCode.Clone() );
            this._productCustomerCode = SerializationProcessor.FromParentXmlNode( nodo, this._productCustomerCode, _productCustomerTagName, (MITEBEX_StringCode)_defaultDeveloperCode.Clone() );
            this._productDeveloperCode = SerializationProcessor.FromParentXmlNode( nodo, this._productDeveloperCode, _productDeveloperTagName, (MITEBEX_StringCode)_defaultDeveloperCode.Clone() );
            this._productResellerCode = SerializationProcessor.FromParentXmlNode( nodo, this._productResellerCode, _productResellerTagName, (MITEBEX_StringCode)_defaultDeveloperCode.Clone() );
            // No default is given here, so the result for a missing plugins element depends
            // entirely on the serialization processor.
            this._pluginsDiscoveryKeys = SerializationProcessor.FromParentXmlNode( nodo, this._pluginsDiscoveryKeys, _pluginsDiscoveryKeysTagName );
        }


        /// <summary>
        /// Questo metodo serve ad inizializzare un generico service
        /// fornendogli la sua chiave identificativa e se necessario
        /// anche una fonte di dati
        /// </summary>
        /// <param name="k">La chiave codice relativa a questo servizio</param>
        /// <param name="ds">L'oggetto che rappresenta la sorgente dati per il servizio</param>
        public override void Initialize( MITEBEX_ICode k, MITEBEX_IDAL ds, MITEBEX_IIdentityProfile identity )
        {
            try
            {
                // Plugins are loaded only after base initialization has finished, so they are
                // created against a core that has been initialized.
                base.Initialize( k, ds, identity );



                LoadPlugins();
            }
            catch ( Exception exc )
            {
                // Any failure, plugin failures included, is wrapped with code 1175 and this core
                // as the subsystem. The key and data source enter the message by string
                // concatenation, where null shows as empty.
                throw new MITEBEX_ServiceException( 1175, this, "Initialization error for key '" + k + "' using datasource " + ds, exc );
            }
        }

        protected virtual void LoadPlugins()
        {
            // Descriptors are handled in list order. The first plugin that fails stops the loop,
            // and plugins connected before it stay connected.
            foreach ( MITEBEX_PluginDescriptor pd in _pluginsDiscoveryKeys )
            {
                string pluginClassName = pd.AssemblyQualifiedName;
                string pluginDescriptiveCode = pd.CodeString;

                try
                {
                    // Type.GetType returns null when the name cannot be resolved, which leads to
                    // the explicit 1282 error. A name with no assembly part resolves only in the
                    // calling assembly or mscorlib.
                    Type pluginType = System.Type.GetType( pluginClassName );

                    if ( pluginType == null )
                    {
                        throw new MITEBEX_InvalidOperationException( 1282, "Cannot resolve the class type for the plugin " + pluginClassName );
                    }

                    // Subclasses choose the constructor by overriding GetPluginConstructor. Null
                    // means the plugin type has no matching constructor.
                    System.Reflection.ConstructorInfo pluginConstructor = GetPluginConstructor( pluginType );
                    if ( pluginConstructor == null )
                    {
                        throw new MITEBEX_InvalidOperationException( 1233, "Unable to resolve the constructor for plugin type " + pluginType.AssemblyQualifiedName );
                    }

                    // The plugin receives this core and the descriptor's code string. The cast
                    // throws InvalidCastException if the created object does not implement
                    // MITEBEX_IPlugin.
                    MITEBEX_IPlugin pluginInstance = (MITEBEX_IPlugin)pluginConstructor.Invoke( new object[] { this, pluginDescriptiveCode } ); ;

                    // Connect runs immediately, with the core's Identity, before the next
                    // descriptor is handled.
                    pluginInstance.Connect( this.Identity );


                }
                catch ( Exception exc )
                {
                    // Each error inside the try, the 1282 and 1233 ones included, is wrapped again
                    // with code 682 and the plugin class name. Initialize then wraps that once
                    // more in code 1175.
                    throw new MITEBEX_InvalidOperationException( 682, string.Format( "Unable to attach the plugin '{0}'", MITEBEX_Utils.SafeCastToString( pluginClassName ) ), exc );

                }
            }
        }

        public override void Attach( MITEBEX_IService s )
        {
            // Base attachment happens first, so the service is already attached when the scripting
            // subscription runs.
            base.Attach( s );

            if ( s is MITEBEX_IHasXmlScriptingCapabilities )
            {
                SubscribeScriptingCapabilities( (MITEBEX_IHasXmlScriptingCapabilities)s );
            }
        }
        #endregion

        /// <summary>
        /// Sottoscrive le capabilties specifiche di scripting plugin tramite un motore scripting
        /// </summary>
        public void SubscribeScriptingCapabilities( MITEBEX_IHasXmlScriptingCapabilities scriptEngine )
        {
            // If no scripting subsystem is found, nothing is subscribed and no error is raised.
            MITEBEX_ScriptingSubSystem scriptingSubSys = GetScriptingSubSystem();
            if ( scriptingSubSys != null )
            {
                scriptingSubSys.SubscribeScriptingCapabilities( scriptEngine );
            }
        }

        private MITEBEX_ScriptingSubSystem GetScriptingSubSystem()
        {
            if ( this._lazyScriptingSubSystem == null )
            {
                // The search is by type here, unlike the key-based search the contact getters use.
                this._lazyScriptingSubSystem = this.FindService<MITEBEX_ScriptingSubSystem>();
            }
            return this._lazyScriptingSubSystem;
        }

        protected virtual System.Reflection.ConstructorInfo GetPluginConstructor( Type pluginType )
        {
            // The constructor must take exactly a plugins host and a string, in that order. Any
            // other signature gives null, which LoadPlugins turns into error 1233.
            return pluginType.GetConstructor( new Type[] { typeof( MITEBEX_IPluginsHost ), typeof( string ) } );
        }

        /// <summary>
        /// It is read and written with the other metadata under the description element.
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Each concrete core decides which data source a given plugin receives.
        /// </summary>
        public abstract MITEBEX_IDAL GetPluginDataSource( MITEBEX_IPlugin plugin );

    }

    public class MITEBEX_ClientSystemCore : MITEBEX_SystemCoreBase
    {
        public MITEBEX_ClientSystemCore( Assembly aa )
            : base( aa )
        {
        }



        /// <summary>
        /// Every non-null plugin gets the core's own Source. The plugin argument only goes through
        /// the null check.
        /// </summary>
        public override MITEBEX_IDAL GetPluginDataSource( MITEBEX_IPlugin plugin )
        {
            if ( plugin == null )
            {
                // A null plugin is rejected with code 6684.
                throw new MITEBEX_ArgumentNullException( 6684, "plugin", "Unable to return a valid " + typeof( MITEBEX_IDAL ) + " e for a null plugin" );
            }

            return Source;
        }
    }
}
