/*
 * Moves an item's extended metadata XML to and from a separate linked item held by a provider
 * service. Two values in the item's extended properties set up the link: one names the service to
 * look up and the other is the code of the linked item in that service. Saving either overwrites
 * the linked item's XML or creates a new item from the container's XML. Loading copies the linked
 * item's XML into the container; if the linked item is missing, it either clears the container's
 * metadata or recreates the item from it. FindMetadataItemHandler resolves the same link but reads
 * and writes no XML.
 */
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;


namespace FenreTix.Classes.DesignPatterns.Provider
{
    public static class MITEBEX_ProviderUtils
    {
        /// <summary>
        /// These two names are read from ExtendedProperties. The loader value is passed to
        /// FindService, and the reference value becomes the MITEBEX_StringCode of the linked item.
        /// </summary>
        public const string META_DATA_DYNAMIC_LOADER_KEY = "metaDataDynamicLoader";
        public const string META_DATA_DYNAMIC_REFERENCE_KEY = "metaDataDynamicReferenceKey";
        public const string WEB_PAGE_TITLE = "webPageTitle";
        public const string WEB_META_TAGS_KEYWORDS = "webMetaTagsKeywords";
        public const string WEB_META_TAGS_DESCRIPTION = "webMetaTagsDescription";

        /// <summary>
        /// Every Debug call below is guarded by IsDebugEnabled, so the concatenated message strings
        /// are only built when debug logging is on.
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_ProviderUtils));

        /// <summary>
        /// Pushes the container's ExtendedMetadata into the linked item. Nothing happens unless
        /// both property values pass HasReadableContent and FindService returns an MITEBEX_IProvider; a
        /// service of any other type becomes null through the as-cast and is skipped without
        /// notice.
        /// </summary>
        public static void SaveDynamicMetadata(MITEBEX_IService servicesFinder,
            MITEBEX_IHasExtendedProperties extendendPropertiesContainer,
            MITEBEX_IHasExtendedMetadata extendendMetadataContainer,
            MITEBEX_DataSourceSaveMode saveMode)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("SaveDynamicMetadata: START");
            }

            string loaderKeyValue = extendendPropertiesContainer.ExtendedProperties[META_DATA_DYNAMIC_LOADER_KEY];
            string dynamicReferenceKeyValue = extendendPropertiesContainer.ExtendedProperties[META_DATA_DYNAMIC_REFERENCE_KEY];

            if (loaderKeyValue.HasReadableContent() && dynamicReferenceKeyValue.HasReadableContent())
            {
                MITEBEX_IProvider dynamicProviderService = servicesFinder.FindService(loaderKeyValue) as MITEBEX_IProvider;
                if(dynamicProviderService != null)
                {
                    if (_log.IsDebugEnabled)
                    {
                        _log.Debug("SaveDynamicMetadata: dynamicProviderService found");
                    }

                    MITEBEX_StringCode code = new MITEBEX_StringCode(dynamicReferenceKeyValue);
                    // The existence check, the fetch and the save all run under a newly created
                    // super-administrator identity, not one supplied by the caller.
                    MITEBEX_IIdentityProfile identity = MITEBEX_IdentityProfile.CreateSuperAdministrator();

                    // Exists is checked first, so GetItem is only called for a code the provider
                    // reports as present.
                    if(dynamicProviderService.Exists(code, identity))
                    {
                        if (_log.IsDebugEnabled)
                        {
                            _log.Debug("SaveDynamicMetadata: item found with code " + (string)code);
                        }

                        MITEBEX_IItemHandler item = dynamicProviderService.GetItem(code, identity);
                        // The container's XML first replaces the item's dynamic reference in
                        // memory, and SaveData then persists it with the caller's saveMode.
                        // Reversing these two steps would save the old data.
                        item.DynamicReference.FromXmlDom(extendendMetadataContainer.ExtendedMetadata);
                        item.DynamicReference.SaveData(saveMode, identity);

                        if (_log.IsDebugEnabled)
                        {
                            _log.Debug("SaveDynamicMetadata: existing item saved = " + item.DynamicReference);
                        }
                    }
                    else
                    {
                        if (_log.IsDebugEnabled)
                        {
                            _log.Debug("SaveDynamicMetadata: item NOT found with code " + (string)code);
                        }

                        // When no item exists under the code, a new one is built from the
                        // container's XML alone. The reference key is not passed in, and the
                        // returned object is only logged.
                        MITEBEX_IFactoryGeneratedObject newItem = dynamicProviderService.CreateOrUpdateByXmlDocument(extendendMetadataContainer.ExtendedMetadata, null, identity, saveMode);

                        if (_log.IsDebugEnabled)
                        {
                            _log.Debug("SaveDynamicMetadata: new item created: " + newItem);
                        }
                    }
                }
            }

            if (_log.IsDebugEnabled)
            {
                _log.Debug("SaveDynamicMetadata: END");
            }
        }

        /// <summary>
        /// Resolves the provider from the container's properties, then hands off to the overload
        /// below. If either property fails HasReadableContent, or the service is not an
        /// MITEBEX_IProvider, the container's metadata is left untouched and no failure behaviour runs.
        /// </summary>
        public static void LoadDynamicMetadata(MITEBEX_IService servicesFinder, 
            MITEBEX_IHasExtendedProperties extendendPropertiesContainer,
            MITEBEX_IHasExtendedMetadata extendendMetadataContainer,
            MITEBEX_DynamicMetadataFailedLoadBehaviour onLoadFailedAction)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("LoadDynamicMetadata: START");
            }

            string loaderKeyValue = extendendPropertiesContainer.ExtendedProperties[META_DATA_DYNAMIC_LOADER_KEY];
            if (_log.IsDebugEnabled)
            {
                _log.Debug("LoadDynamicMetadata: loaderKeyValue = " + loaderKeyValue);
            }

            string dynamicReferenceKeyValue = extendendPropertiesContainer.ExtendedProperties[META_DATA_DYNAMIC_REFERENCE_KEY];
            if (_log.IsDebugEnabled)
            {
                _log.Debug("LoadDynamicMetadata: dynamicReferenceKeyValue = " + dynamicReferenceKeyValue);
            }


            if (loaderKeyValue.HasReadableContent() && dynamicReferenceKeyValue.HasReadableContent())
            {
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("LoadDynamicMetadata: searching service with key  = " + loaderKeyValue);
                }

                MITEBEX_IProvider dynamicLoaderService = servicesFinder.FindService(loaderKeyValue) as MITEBEX_IProvider;
                
                if(dynamicLoaderService != null)
                {
                    if (_log.IsDebugEnabled)
                    {
                        _log.Debug("LoadDynamicMetadata: service found with key  = " + loaderKeyValue);
                    }

                    LoadDynamicMetadata(dynamicLoaderService, dynamicReferenceKeyValue, extendendMetadataContainer, onLoadFailedAction);
                }
            }


            if (_log.IsDebugEnabled)
            {
                _log.Debug("LoadDynamicMetadata: END");
            }
        }

        /// <summary>
        /// Copies the linked item's XML into the container when the code exists, and otherwise
        /// defers to HandleDynamicMetadataLoadFailure. It can be called directly when the provider
        /// is already known.
        /// </summary>
        public static void LoadDynamicMetadata(MITEBEX_IProvider dynamicLoaderService, 
            string dynamicReferenceKeyValue,
            MITEBEX_IHasExtendedMetadata extendendMetadataContainer,
            MITEBEX_DynamicMetadataFailedLoadBehaviour onLoadFailedAction)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("LoadDynamicMetadata (2): START");
            }

            MITEBEX_StringCode code = new MITEBEX_StringCode(dynamicReferenceKeyValue);
            MITEBEX_IIdentityProfile identity = MITEBEX_IdentityProfile.CreateSuperAdministrator();
            if (dynamicLoaderService.Exists(code, identity))
            {
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("LoadDynamicMetadata (2): Item exists with code " + (string)code);
                }

                MITEBEX_IItemHandler dynamicReference = dynamicLoaderService.GetItem(code, identity);
                extendendMetadataContainer.ExtendedMetadata = dynamicReference.DynamicReference.ToXmlDom();
            }
            else
            {
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("LoadDynamicMetadata (2): Item DOES NOT exists with code " + (string)code);
                }

                HandleDynamicMetadataLoadFailure(dynamicLoaderService, extendendMetadataContainer, onLoadFailedAction);
            }

            if (_log.IsDebugEnabled)
            {
                _log.Debug("LoadDynamicMetadata (2): END");
            }
        }

        /// <summary>
        /// Applies the chosen reaction to a missing linked item. Any enum value other than the two
        /// handled cases leaves the container as it was.
        /// </summary>
        private static void HandleDynamicMetadataLoadFailure(MITEBEX_IProvider dynamicLoaderService,
            MITEBEX_IHasExtendedMetadata extendendMetadataContainer,
            MITEBEX_DynamicMetadataFailedLoadBehaviour onLoadFailedAction)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("HandleDynamicMetadataLoadFailure: START");
            }

            switch(onLoadFailedAction)
            {
                case MITEBEX_DynamicMetadataFailedLoadBehaviour.NullifyContainerReference:
                    {
                        if (_log.IsDebugEnabled)
                        {
                            _log.Debug("HandleDynamicMetadataLoadFailure: Nullifyng extended metadata...");
                        }

                        // After this, callers reading ExtendedMetadata get null instead of the
                        // stale XML.
                        extendendMetadataContainer.ExtendedMetadata = null;
                        break;
                    }

                case MITEBEX_DynamicMetadataFailedLoadBehaviour.RecreateItemUsingMetadata:
                    {
                        if (_log.IsDebugEnabled)
                        {
                            _log.Debug("HandleDynamicMetadataLoadFailure: Creating new item with the given XML");
                        }

                        MITEBEX_IIdentityProfile identity = MITEBEX_IdentityProfile.CreateSuperAdministrator();
                        // The container's current XML is the only source for the new item. It is
                        // saved with SaveIfNecessary, whatever save mode other code paths use.
                        MITEBEX_IFactoryGeneratedObject newItem = dynamicLoaderService.CreateOrUpdateByXmlDocument(extendendMetadataContainer.ExtendedMetadata,
                            null,
                            identity,
                            MITEBEX_DataSourceSaveMode.SaveIfNecessary);

                        // If no object comes back, the container keeps its previous XML; otherwise
                        // that XML is replaced by the new item's own serialized form.
                        if(newItem != null)
                        {
                            if (_log.IsDebugEnabled)
                            {
                                _log.Debug("HandleDynamicMetadataLoadFailure: New item created using XML. Assigning new XML to extended metadata");
                            }

                            extendendMetadataContainer.ExtendedMetadata = newItem.ToXmlDom();
                        }

                        break;
                    }
            }

            if (_log.IsDebugEnabled)
            {
                _log.Debug("HandleDynamicMetadataLoadFailure: END");
            }
        }

        /// <summary>
        /// Returns the linked item handler, or null when either property fails HasReadableContent,
        /// no MITEBEX_IProvider is found under the loader key, or the code does not exist. Unlike the
        /// methods above, the lookups use the caller's identity.
        /// </summary>
        public static MITEBEX_IItemHandler FindMetadataItemHandler(MITEBEX_IService servicesFinder,
            MITEBEX_IHasExtendedProperties extendendPropertiesContainer,
            MITEBEX_IHasExtendedMetadata extendendMetadataContainer,
            MITEBEX_IIdentityProfile identity)
        {
            string loaderKeyValue = extendendPropertiesContainer.ExtendedProperties[META_DATA_DYNAMIC_LOADER_KEY];
            string dynamicReferenceKeyValue = extendendPropertiesContainer.ExtendedProperties[META_DATA_DYNAMIC_REFERENCE_KEY];

            if (loaderKeyValue.HasReadableContent() && dynamicReferenceKeyValue.HasReadableContent())
            {
                MITEBEX_IProvider dynamicProviderService = servicesFinder.FindService(loaderKeyValue) as MITEBEX_IProvider;
                if(dynamicProviderService != null)
                {
                    MITEBEX_StringCode code = new MITEBEX_StringCode(dynamicReferenceKeyValue);

                    if(dynamicProviderService.Exists(code, identity))
                    {
                        return dynamicProviderService.GetItem(code, identity);
                    }
                }
            }

            return null;
        }
    }
}
