/*
 * Describes a content items provider, which is a factory and simple provider of item handlers that
 * raises observer notifications and runs as a service. It serializes to XML and data sources,
 * supports cultures, finds relational content items by search string as arrays or data sets,
 * supplies default authorization mappings and offers XML scripting handlers. It also keeps three
 * groups of file search patterns, for images, downloads and media. Each group has a predicate that
 * classifies a file extension.
 */
namespace FenreTix.Classes.RelationalContents {
    using System.Web.Configuration;
    using System.Xml;
    using FenreTix.Classes.DesignPatterns.Observer;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.Security;
    using System.Data.Common;
    using FenreTix.Classes.Business;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.DesignPatterns.Provider;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.Events;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Scripting;
    using FenreTix.Classes.Text;
    using FenreTix.Classes.Translations;
    using FenreTix.Classes.Globalization;
    using FenreTix.Classes.Services;
    using System.Xml.Serialization;
    
    
    public interface MITEBEX_IContentItemsProvider : MITEBEX_IProvider, MITEBEX_ISimpleProvider<MITEBEX_IItemHandler>, MITEBEX_IGenericAbstractFactory<MITEBEX_IItemHandler>, MITEBEX_IObserverNotificationGenerator, MITEBEX_IService, MITEBEX_IEnable, MITEBEX_IResettable, MITEBEX_IValid, MITEBEX_IHasName_Get, MITEBEX_IHasName_Get<string>, MITEBEX_IXmlSerializableDeserializable, MITEBEX_IXmlSerializable, MITEBEX_IXmlDeserializable, MITEBEX_IHasXmlNodeTagName, MITEBEX_IHasSerializationProcessor, System.Runtime.Serialization.ISerializable, System.Xml.Serialization.IXmlSerializable, MITEBEX_ISafeExecutionMode, MITEBEX_IDebuggable, MITEBEX_IDesignMode, MITEBEX_IDataSourceDeserializable, MITEBEX_IDataSourceSerializable, MITEBEX_IServiceProvider, MITEBEX_IHasSerializatioDeserializationDataSource, MITEBEX_ISave, MITEBEX_Initialize<MITEBEX_ICode>, MITEBEX_IHasCode<MITEBEX_ICode>, MITEBEX_IAttach<MITEBEX_IService>, MITEBEX_IDetach<MITEBEX_IService>, MITEBEX_IDetach<MITEBEX_ICode>, MITEBEX_IImpersonated, MITEBEX_IHasParent<MITEBEX_IService>, MITEBEX_ILoad<MITEBEX_ICode>, MITEBEX_ILoad, MITEBEX_IHasSupportedCultures, MITEBEX_IContentItemsProviderCap, MITEBEX_IFindAsArrayBySearchString<MITEBEX_IRelationalContentItem>, MITEBEX_IFindAsDataSetBySearchString, MITEBEX_IFindAsDataSet, MITEBEX_IFindAsIdentityAuthorizedMappingDataSetBySearchString, MITEBEX_IFindAsUsernameAuthorizedMappingDataSetBySearchString, MITEBEX_IDefaultAuthorizationMappingProvider, MITEBEX_IHasXmlScriptingCapabilities {
        /// <summary>
        /// Settable array of search patterns for image files; it pairs with IsImage, which takes a
        /// bare extension rather than a pattern.
        /// </summary>
        string[] ImageFilesSearchPatterns {
            get;
            set;
        }
        
        /// <summary>
        /// The three extension checks are separate methods, and nothing in this contract keeps the
        /// media, download and image groups disjoint.
        /// </summary>
        bool IsMedia(string extension);
        
        bool IsDownload(string extension);
        
        bool IsImage(string extension);
        
        /// <summary>
        /// Patterns for downloadable files, the counterpart of IsDownload.
        /// </summary>
        string[] DownloadFilesSearchPatterns {
            get;
            set;
        }
        
        /// <summary>
        /// Patterns for media files, the counterpart of IsMedia.
        /// </summary>
        string[] MediaFilesSearchPatterns {
            get;
            set;
        }
    }
}
