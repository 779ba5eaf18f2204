/*
 * Declares a handler bound to one content item reference type, exposing that type and an icon
 * location. It also carries the full service contract: enabling, resetting, validity, naming, XML
 * and data source serialization, code-based initialization and loading, and attaching or detaching
 * parent services.
 */
namespace FenreTix.Classes.RelationalContents {
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.Services;
    using FenreTix.Classes.Utils;
    
    
    public interface MITEBEX_IContentItemReferenceTypeHandler : MITEBEX_IService, MITEBEX_IEnable, MITEBEX_IResettable, MITEBEX_IValid, MITEBEX_IHasName_Get, MITEBEX_IHasName_Get<string>, MITEBEX_IXmlSerializableDeserializable, MITEBEX_IXmlSerializable, MITEBEX_IXmlDeserializable, MITEBEX_IHasXmlNodeTagName, MITEBEX_IHasSerializationProcessor, System.Runtime.Serialization.ISerializable, System.Xml.Serialization.IXmlSerializable, MITEBEX_ISafeExecutionMode, MITEBEX_IDebuggable, MITEBEX_IDesignMode, MITEBEX_IDataSourceDeserializable, MITEBEX_IDataSourceSerializable, MITEBEX_IServiceProvider, MITEBEX_IHasSerializatioDeserializationDataSource, MITEBEX_ISave, MITEBEX_Initialize<MITEBEX_ICode>, MITEBEX_IHasCode<MITEBEX_ICode>, MITEBEX_IAttach<MITEBEX_IService>, MITEBEX_IDetach<MITEBEX_IService>, MITEBEX_IDetach<MITEBEX_ICode>, MITEBEX_IImpersonated, MITEBEX_IHasParent<MITEBEX_IService>, MITEBEX_ILoad<MITEBEX_ICode>, MITEBEX_ILoad, MITEBEX_IHasFriendlyName, MITEBEX_IHasFriendlyName<string> {
        /// <summary>
        /// Read-only string naming the reference type this handler covers; with no setter, each
        /// implementation fixes the value itself.
        /// </summary>
        string HandledType {
            get;
        }
        
        /// <summary>
        /// Icon location typed as a plain string rather than a Uri, so this contract enforces no
        /// format on it.
        /// </summary>
        string IconUri {
            get;
        }
    }
}
