using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Resources;
using System.Windows.Forms;

using System.Xml;
using System.Xml.Serialization;
using System.Xml.XPath;
using System.Xml.Xsl;

using System.Xml.Schema;
using System.Configuration;

#if NET4
using System.Linq;
#endif

using FenreTix.Classes.Security;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Security
{
    public interface MITEBEX_IHasAuthorizationMapping
    {
        MITEBEX_IAuthorizationMapping AuthorizationMappings {get;set;}
    }

    public interface MITEBEX_IHasAuthorizationManager
    {
        MITEBEX_IAuthorizationManager AuthorizationManager { get; }
    }

    public interface MITEBEX_IWebFolderAuthorizationRulesManager :
    MITEBEX_IWebAuthorizationDrivenObject
    {
        System.Web.Security.RoleProvider RolesProviderInUse { get; }
        System.Web.Security.MembershipProvider MembershipProviderInUse { get; }
        string FileName { get; }
        string FolderPath { get; }
        string BasePath { get; }
        string BaseUrl { get; }
        string GetWebConfigurationFileName();
        System.IO.FileInfo EnsureWebConfigurationDescriptor();
    }

    public interface MITEBEX_IWebFolderAuthorizationRulesManagerFactory
    {
        MITEBEX_IWebFolderAuthorizationRulesManager GetNewWebSecurityManager(FenreTix.Classes.Codes.MITEBEX_ICode key);
    }

    public interface MITEBEX_IIdentityProfile : MITEBEX_IXmlSerializableDeserializable,
        FenreTix.Classes.Codes.MITEBEX_IHasCodeString
    {
        [FenreTix.Classes.DesignPatterns.Adapter.MITEBEX_DataInterfaceField(
         FenreTix.Classes.MetaData.MITEBEX_Direction.Output,
         FenreTix.Classes.MetaData.MITEBEX_KeyType.DataField)]
        bool IsInRoleAdministrators { get; }
        
        [FenreTix.Classes.DesignPatterns.Adapter.MITEBEX_DataInterfaceField(
         FenreTix.Classes.MetaData.MITEBEX_Direction.Output,
         FenreTix.Classes.MetaData.MITEBEX_KeyType.DataField)]
        bool IsSA { get; }
        
        [FenreTix.Classes.DesignPatterns.Adapter.MITEBEX_DataInterfaceField(
         FenreTix.Classes.MetaData.MITEBEX_Direction.Output,
         FenreTix.Classes.MetaData.MITEBEX_KeyType.DataField)]
        bool IsAnonymous { get; }
        
        [FenreTix.Classes.DesignPatterns.Adapter.MITEBEX_DataInterfaceField(
         FenreTix.Classes.MetaData.MITEBEX_Direction.InputOutput,
         FenreTix.Classes.MetaData.MITEBEX_KeyType.PrimaryKey)]
        string Username { get; set; }
        
        [FenreTix.Classes.DesignPatterns.Adapter.MITEBEX_DataInterfaceField(
         FenreTix.Classes.MetaData.MITEBEX_Direction.InputOutput,
         FenreTix.Classes.MetaData.MITEBEX_KeyType.PrimaryKey)]
        string NeverEmptyUsername { get; }
        
        string[] Roles { get; }
        
        [FenreTix.Classes.DesignPatterns.Adapter.MITEBEX_DataInterfaceField(
         FenreTix.Classes.MetaData.MITEBEX_Direction.Output,
         FenreTix.Classes.MetaData.MITEBEX_KeyType.DataField)]
        string RolesCSV { get; }
        
        bool IsInRole(string role);
    }



    public interface MITEBEX_IWebAuthorizationDrivenObject : MITEBEX_IAuthorizationDrivenObject
    {
        System.Web.Configuration.AuthorizationRule[] GetAuthorizationRules();
        void SetAuthorizationRules(System.Web.Configuration.AuthorizationRule[] rules);
    }

    public interface MITEBEX_IUsersAuthorizationsList :
        MITEBEX_IAuthorizationsList,
        MITEBEX_IFindAsUsernameAuthorizedDataSetBySearchString
    {
        void EnsureAnonymousUserAuthorization(MITEBEX_AuthorizationAction action, bool forceNewValue);
    }

    public interface MITEBEX_IImpersonated
    {
        MITEBEX_IIdentityProfile Identity { get; }
    }

    public interface MITEBEX_IdentityAuthorizationDrivenObject
    {
        MITEBEX_AuthorizationAction EvaluateAuthorization(string mappingKey, MITEBEX_IIdentityProfile identity);
    }
    
    
    public interface MITEBEX_IFindAsIdentityAuthorizedMappingDataSetBySearchString
    {
        DataSet FindAsIdentityAuthorizedMappingDataSetBySearchString(string searchString, string mappingKey, MITEBEX_IIdentityProfile identity);
        DataSet FindAsIdentityAuthorizedMappingDataSetBySearchString(string mappingKey, MITEBEX_IIdentityProfile identity);
    }
    
    public interface MITEBEX_IFindAsUsernameAuthorizedMappingDataSetBySearchString
    {
        DataSet FindAsUsernameAuthorizedMappingDataSetBySearchString(string searchString, string mappingKey, string username);
        DataSet FindAsUsernameAuthorizedMappingDataSet(string mappingKey, string username);
    }
    
    
    public interface MITEBEX_IFindAsUsernameAuthorizedDataSetBySearchString
    {
        DataSet FindAsUsernameAuthorizedDataSetBySearchString(string searchString, string username, MITEBEX_IIdentityProfile identity);
        DataSet FindAsUsernameAuthorizedDataSet(string username, MITEBEX_IIdentityProfile identity);
    }
}

namespace FenreTix.Classes.SequenceProcessor
{
    public delegate T MITEBEX_SequenceProcessorDelegate<T>(List<T> srcValues, List<T> dstValues, int currentlyProcessedIndex);

    public interface MITEBEX_ISequenceProcessor< T > :
        FenreTix.Classes.GenericInterfaces.MITEBEX_IIsWorking,
        IList<T>
    {
        MITEBEX_SequenceProcessorDelegate<T> OuterProcessingFunction { get; set; }

        List<T> ProcessSequence(T[] src);
        List<T> ProcessSequence(T[] src, MITEBEX_SequenceProcessorDelegate<T> oPF);
        List<T> ProcessSequence(List<T> src);
        List<T> ProcessSequence(List<T> src, MITEBEX_SequenceProcessorDelegate<T> oPF);


        event MITEBEX_SequenceProcessorEventHandler<T> ProcessingSequenceStarted;

        event MITEBEX_SequenceProcessorEventHandler<T> ProcessingSequenceFinished;

        event MITEBEX_SequenceProcessorEventHandler<T> ProcessingItemStarted;

        event MITEBEX_SequenceProcessorEventHandler<T> ProcessingItemFinished;
    }

    /// <summary>
    /// The signature of the function that handles the ProcessingSequenceStarted,
    /// ProcessingSequenceFinished, ProcessingItemStarted, ProcessingItemFinished events.
    /// </summary>
    /// <param name="sender">the object signaling the event</param>
    /// <param name="e">the properties of the event</param>
    public delegate void
        MITEBEX_SequenceProcessorEventHandler<T>(object sender, MITEBEX_SequenceProcessorEventArgs<T> e);

    [Flags]
    public enum
        MITEBEX_SequenceProcessorOutputStyle { Numeric, Bars }
 }



namespace FenreTix.Classes.Services
{
    #region + MITEBEX_IService +
    /// <summary>
    /// Interface to manage generic services.
    /// </summary>
    public interface MITEBEX_IService :
        FenreTix.Classes.GenericInterfaces.MITEBEX_IEnable,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IResettable,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IValid,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IHasName_Get<string>,
        FenreTix.Classes.Xml.MITEBEX_IXmlSerializableDeserializable,
        FenreTix.Classes.GenericInterfaces.MITEBEX_ISafeExecutionMode,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IDebuggable,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IDesignMode,
        FenreTix.Classes.DataSource.MITEBEX_IDataSourceSerializable,
        FenreTix.Classes.DataSource.MITEBEX_IDataSourceDeserializable,
        MITEBEX_IServiceProvider,
        FenreTix.Classes.DataSource.MITEBEX_IHasSerializatioDeserializationDataSource,
        FenreTix.Classes.DataSource.MITEBEX_ISave,
        FenreTix.Classes.GenericInterfaces.MITEBEX_Initialize<Codes.MITEBEX_ICode>,
        FenreTix.Classes.Codes.MITEBEX_IHasCode<Codes.MITEBEX_ICode>,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IAttach<MITEBEX_IService>,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IDetach<MITEBEX_IService>,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IDetach<FenreTix.Classes.Codes.MITEBEX_ICode>,
        FenreTix.Classes.Security.MITEBEX_IImpersonated,
        FenreTix.Classes.Utils.MITEBEX_IHasParent<MITEBEX_IService>,
        FenreTix.Classes.DataSource.MITEBEX_ILoad<Codes.MITEBEX_ICode>
    {
        bool ParentServiceIsAnonymous { get; }

        FenreTix.Classes.Codes.MITEBEX_IHasCode<Codes.MITEBEX_ICode> Creator
        {
            get;
            set;
        }
        bool CreatorIsAnonymous { get; }

        List<MITEBEX_IService> SaveDataCascade(DataSource.MITEBEX_DataSourceSaveMode saveMode, Security.MITEBEX_IIdentityProfile identity);
    } 
    #endregion

    #region + MITEBEX_IServiceProvider +
    /// <summary>
    /// Definisce la classe che implementa questo metodo come service provider.
    /// </summary>
    public interface MITEBEX_IServiceProvider
    {
        MITEBEX_IService[] GetAttachedServices();
        T FindService<T>() where T : Services.MITEBEX_IService;
        MITEBEX_IService FindService(Type t);
        MITEBEX_IService FindService(Codes.MITEBEX_ICode c);
        MITEBEX_IService FindService(string c);
        MITEBEX_IService FindService(
            Predicate<Services.MITEBEX_IService> match
            ); 
    }
    #endregion

    public enum MITEBEX_ServiceAttachState
    {
        Unknow = -1,
        No = 0,
        Yes = 1
    }
}

namespace FenreTix.Classes.SystemCore
{
    /// <summary>
    /// Definisce il core di un sistema operativo modulare atto a 
    /// gestire plugin di differente natura algrado di far interagire 
    /// ambito puramente amministrativo, puramente navigazione 
    /// con ambiti miti.
    /// Consente la gestione centralizzata dei canali di connessione, 
    /// l'accesso ai servizi principali di logging dei messaggi, 
    /// dell'auditing di sicurezza e di chiamate a componenti 
    /// specializzati.
    /// </summary>
    public interface MITEBEX_ISystemCore :
        FenreTix.Classes.Services.MITEBEX_IService,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IHasDescription<string>,
        FenreTix.Classes.Scripting.MITEBEX_ISubscribeXmlScriptingCapabilities,
        FenreTix.Classes.Plugins.MITEBEX_IPluginsHost
    {
        #region + PROPERTIES +

        string ProductCredits { get; }
        string ProductName { get; }
        Version ProductVersion { get; }
        string ProductTrademark { get; }
        string ProductCopyright { get; }
        string ProductDevelopers { get; }
        DateTime StartDateTime { get; }
        TimeSpan Uptime { get; }

        #endregion
    }

    public interface MITEBEX_IHasSystemCore<T> where T : MITEBEX_ISystemCore
    {
        T SystemCore { get; }
    }

    public interface MITEBEX_ISystemCoreModule :
        FenreTix.Classes.GenericInterfaces.MITEBEX_IIntializeByKey,
        FenreTix.Classes.GenericInterfaces.MITEBEX_Initialize<string>,
        FenreTix.Classes.DataSource.MITEBEX_ISave,
        FenreTix.Classes.Codes.MITEBEX_IHasCodeString,
        FenreTix.Classes.GenericInterfaces.MITEBEX_IResettable
    {
        FenreTix.Classes.DataSource.MITEBEX_IDAL GetSubServicesDataSource(Services.MITEBEX_IService sss, string pluginProductOrderCodeString);
    }

    public interface MITEBEX_IWebSystemCore : MITEBEX_ISystemCore
    {
        System.Web.XmlSiteMapProvider NavigationSiteMapProvider { get; }
        System.Web.XmlSiteMapProvider AdministrationSiteMapProvider { get; }
        long AliveSessionsCounter { get; }
        long TotalSessionsCounter { get; }
        SortedList<string, System.Web.IHttpModule> HttpModules { get;  }

        string WebSiteMainLogoFileName { get; }
        void SessionStart(object sender, EventArgs e, System.Web.SessionState.HttpSessionState sessionState);
        void SessionEnd(object sender, EventArgs e, string sessionID);
        string SearchEngineGuiUrl { get; set; }
        string Keywords { get; set; }
    }

    /// <summary>
    /// The signature of the function that handles the system core events.
    /// </summary>
    /// <param name="sender">the object signaling the event</param>
    /// <param name="e">the properties of the event</param>
    public delegate void
        MITEBEX_SystemCoreEventHandler(
        object sender,
        MITEBEX_SystemCoreEventArgs e);

}

namespace FenreTix.Classes.Text
{
    /// <summary>
    /// Define a component able to manage text content:
    /// runtime text replacements, paragraph list, place holders
    /// and so on.
    /// </summary>
    public interface MITEBEX_ITextManager :
        FenreTix.Classes.Services.MITEBEX_IService
    {
        string getText_Raw(System.Xml.XPath.XPathExpression xpe, bool silentMode);
        string getText_Raw(string xpe, bool silentMode);
        string getText_Parsed(System.Xml.XPath.XPathExpression xpe, bool silentMode);
        string getText_Parsed(string xpe, bool silentMode);
        string getText_Raw(System.Xml.XPath.XPathExpression xpe, bool silentMode, CultureInfo ci);
        string getText_Raw(string xpe, bool silentMode, CultureInfo ci);
        string getText_Parsed(System.Xml.XPath.XPathExpression xpe, bool silentMode, CultureInfo ci);
        string getText_Parsed(string xpe, bool silentMode, CultureInfo ci);
    } 
    #region + MITEBEX_IHasTextContentInfo +
    /// <summary>
    /// Interface providing methods and properties for 
    /// measuring the length of a text content independently 
    /// from text representation.
    /// </summary>
    public interface MITEBEX_IHasTextContentInfo
    {
        /// <summary>
        /// Provides data for the TextContentLength property that
        /// allow component to measure the lenght of all text
        /// content in a suitable unit of measure.
        /// </summary>
        /// <returns>the length of the text content in a suitable unit of measure.
        /// </returns>
        int GetTextContentLength();
        /// <summary>
        /// Returns the length of the text content in a suitable 
        /// unit of measure.
        /// </summary>
        int TextContentLength { get; }
    } 
    #endregion

    public interface MITEBEX_IHasToString<T>
    {
        string ToString(T lineBreak);
    }


    #region + MITEBEX_IApplySubstitutionRules +
    /// <summary>
    /// Provides methods to transform a text content applying
    /// substistution rules independently from the text structure.
    /// </summary>
    public interface MITEBEX_IApplySubstitutionRules
    {
        /// <summary>
        /// Applies the specified rules to the text content objects.
        /// </summary>
        /// <param name="rules">the substitution rules to apply.</param>
        void ApplySubstitutionRules(MITEBEX_ISubstitutionRulesList rules);
    } 
    #endregion

    #region + MITEBEX_ISubstitutionRule +
    /// <summary>
    /// Definisce un oggetto in grado di trasformare 
    /// una stringa sostituendo certe sequenze con determinate
    /// altre.
    /// Questo può essere molto utile nella gestione dei testi 
    /// laddove si necessiti di sostituire, ad esempio, tutti 
    /// i caretteri ©, o le R® inibendo la modica di una occorrenza
    /// di © o ® quando sia seguito da "opyright" o "egistered"
    /// rispettivamente.
    /// </summary>
    public interface MITEBEX_ISubstitutionRule
    {
        string Before { get; set; }
        string After { get; set; }
        bool TreatNullInputAsEmptyString { get; set; }
        string Apply(string src);
    } 

    public interface MITEBEX_ISubstitutionRulesList : IList<MITEBEX_ISubstitutionRule>
    {
        string Apply(string src);
        void Initialize(string rulesStr, string rulesSplitter, string ruleTokenizer);
    }
    #endregion


    #region + MITEBEX_ITextParagraphList +
    public interface MITEBEX_ITextParagraphList : 
        MITEBEX_IXmlSerializableDeserializableList<MITEBEX_ITextParagraph>,
        GenericInterfaces.MITEBEX_IFindAsDataSetBySearchString,
        MITEBEX_IHasTextContentInfo,
        MITEBEX_IHasToString<string>,
        MITEBEX_IApplySubstitutionRules,
        Translations.MITEBEX_ITranslatableFromCulture
    {
        void AddParagraphTitle(string title);
        void AddParagraphBody(string body);
        void Add(string title, string body);
        int RemoveString(string txt);
        int RemovePlaceHolder(string placeHolderKey);
    } 
    #endregion

    #region + MITEBEX_ITextParagraph +
    public interface MITEBEX_ITextParagraph<TTitle, TBody> :
        MITEBEX_IXmlSerializableDeserializable,
        MITEBEX_IHasTextContentInfo,
        GenericInterfaces.MITEBEX_IResettable,
        GenericInterfaces.MITEBEX_IFromInstance<MITEBEX_ITextParagraph<TTitle, TBody>>,
        MITEBEX_IHasToString<string>
        where TTitle : class where TBody : class
    {
        TBody Body { get; set; }
        TTitle Title { get; set; }
        int RemovePlaceHolder(string placeHolderKey);
        int RemoveString(string txt);
    }
    #endregion
}

namespace FenreTix.Classes.Web
{
    public interface MITEBEX_IHasApplicationUrl
    {
        Uri ApplicationUrl { get;}
    }
    public interface MITEBEX_IHasApplicationLocationDescriptor
    {
        Web.MITEBEX_IApplicationLocationDescriptor ApplicationLocationDescriptor { get; }
    }
    public interface MITEBEX_IRenderMode
    {
        string RenderMode { get; set; }
      }

    public interface MITEBEX_IPopupMode : MITEBEX_IRenderMode
    {
        bool PopupMode { get; }
    }

    public interface MITEBEX_INakedMode : MITEBEX_IRenderMode
    {
        bool NakedMode { get; }
    }
}

namespace FenreTix.Classes.Xml
{
    #region + MITEBEX_EncodingXml +
    /// <summary>
    /// Enumeration of the encoding format of Xml files.
    /// </summary>
    public enum
        MITEBEX_EncodingXml
    {
        UTF8,
        UTF16,
        ISO88591,
        BASE64,

        // names the files use for the same encodings (no name: plain xml)
        ISO = ISO88591,
        ISO_8859_1 = ISO88591,
        None = UTF8,
        Auto = UTF8,
        Unknown = UTF8
    }
    #endregion

    #region + MITEBEX_IHasSerializationProcessor +
    /// <summary>
    /// Interface defining a serializable/deserializable object.
    /// </summary>
    public interface MITEBEX_IHasSerializationProcessor
    {
        MITEBEX_IXmlSerializerDeserializer SerializationProcessor { get; }
    } 
    #endregion

    #region + MITEBEX_IHasXmlNodeTagName +
    /// <summary>
    /// Interface definining a MITEBEX_IXmlSerializable and MITEBEX_IXmlDeserializable 
    /// objects that Nava to tage himself.
    /// </summary>
    public interface MITEBEX_IHasXmlNodeTagName
    {
        /// <summary>
        /// XmlNodeTagName properties returns the string to 
        /// be used when serializing the object as a XmlNode.
        /// </summary>
        string XmlNodeTagName { get; }
    } 
    #endregion


    #region + MITEBEX_IHasExtendedMetadata +

    public interface MITEBEX_IHasExtendedMetadata
    {
        [
        Description("Extended metadata of the item"),
        Category("Features"),
        DesignPatterns.Adapter.MITEBEX_DataInterfaceField(MetaData.MITEBEX_Direction.InputOutput, MetaData.MITEBEX_KeyType.DataField),
        Browsable(true)
        ]
        XmlDocument ExtendedMetadata { get; set; }
    }
    #endregion


    #region + MITEBEX_IXmlDeserializable +
    /// <summary>
    /// Interface defining a serializable/deserializable object.
    /// </summary>
    public interface MITEBEX_IXmlDeserializable : MITEBEX_IHasXmlNodeTagName
    {
        void FromXmlDom(XmlDocument dom);

        /// <summary>
        /// Method performing an in-place deserialization of an xml node.
        /// </summary>
        /// <param name="nodo">the xml node to be deserialized.</param>
        void FromXmlNode(XmlNode nodo);

        /// <summary>
        /// Method performing an in-place deserialization of a string containing xml.
        /// </summary>
        /// <param name="xml">the xml string to be deserialized.</param>
        void FromXmlString(string xml, MITEBEX_EncodingXml e);
        /// <summary>
        /// Method performing an in-place deserialization of a file containing xml.
        /// </summary>
        /// <param name="nomeFile">the full path of the xml file to be deserialized.</param>
        void FromXmlFile(string nomeFile);
    } 
    #endregion
}

namespace FenreTix.Classes.Trace
{
    public interface MITEBEX_ITrackingHandler
    {
        TimeSpan LastRequestElapsedTime { get; }
        TimeSpan LifeTime { get; }
        DateTime AllocationDateTime { get; }
        DateTime LastAssignmentDateTime { get; }
        DateTime LastRequestDateTime { get; }
        int AssignmentsCounter { get; }
        int RequestsCounter { get; }
    }
}

namespace FenreTix.Classes.Translations
{
    public interface MITEBEX_ITranslatorService
    {
        /// <summary>
        /// Translates the text submitted from the "from" culture language to the "to" one
        /// </summary>
        string Translate(string text, System.Globalization.CultureInfo from, System.Globalization.CultureInfo to, string contentType);
    }

    public interface MITEBEX_ITranslatable
    {
        void TranslateTo(System.Globalization.CultureInfo destinationCultureInfo, MITEBEX_ITranslatorService translationService);
    }

    public interface MITEBEX_ITranslatableFromCulture
    {
        void TranslateTo(System.Globalization.CultureInfo sourceCultureInfo, 
            System.Globalization.CultureInfo destinationCultureInfo,
            string contentType, 
            MITEBEX_ITranslatorService translationService);
    }
}

namespace FenreTix.Classes.Utils
{
    /// <summary>
    /// Enumeration of the yes/no/unknow available values.
    /// </summary>
    public enum
        MITEBEX_YesNoUnknow
    {
        Unknow = -1,
        No = 0,
        Yes = 1
    }

    public interface MITEBEX_IHasParent<T>
    {
        T Parent { get; }
    }

    /// <summary>
    /// Implement this interface when the 
    /// object shows a priority in display.
    /// </summary>
    public interface MITEBEX_IHasViewPriority
    {
        int ViewPriority { get; set; }
    }
}

namespace FenreTix.Classes.Windows
{
    /// <summary>
    /// Interface to get informations about the system.
    /// </summary>
    public interface MITEBEX_IApplicationDescriptor
    {
        string
            ApplicationExecutablePath
        { get; }
        string
            ApplicationStartupPath
        { get; }
        string
            ApplicationAssemblyTitle
        { get; }
        string
            ApplicationAssemblyVersion
        { get; }
        string
            ApplicationAssemblyDescription
        { get; }
        string
            ApplicationAssemblyProduct
        { get; }
        string
            ApplicationAssemblyCopyright
        { get; }
        string
            ApplicationAssemblyCompany
        { get; }

    }
}
