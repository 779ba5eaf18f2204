/*
 * Defines a relational content item: a factory-generated, code-keyed object with names,
 * descriptions, a culture and extended metadata. It can be serialized to XML or a data source,
 * saved, deleted and translated, and it carries its own user and role authorization rules. Data
 * interface attributes give each property a direction. Provider links back to the owning content
 * items service.
 */
namespace FenreTix.Classes.RelationalContents {
    using System;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.Text;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Business;
    using System.ComponentModel;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Globalization;
    using FenreTix.Classes.Translations;
    using System.Globalization;
    
    
    public interface MITEBEX_IRelationalContentItem : MITEBEX_IFactoryGeneratedObject, MITEBEX_IXmlSerializableDeserializable, MITEBEX_IXmlSerializable, MITEBEX_IXmlDeserializable, MITEBEX_IHasXmlNodeTagName, MITEBEX_IHasSerializationProcessor, System.Runtime.Serialization.ISerializable, System.Xml.Serialization.IXmlSerializable, MITEBEX_IHasExtendedProperties, MITEBEX_IHasExtendedMetadata, MITEBEX_IHasCode, MITEBEX_IHasCode<MITEBEX_ICode>, MITEBEX_IHasCodeString, MITEBEX_IDataSourceSerializable, MITEBEX_IDataSourceDeserializable, MITEBEX_IDataSourceDeletable, MITEBEX_Initialize<MITEBEX_ICode>, MITEBEX_ISave, MITEBEX_IDelete, MITEBEX_IHasAuthorizationManager, MITEBEX_IResettable, MITEBEX_IHasName, MITEBEX_IHasName<string>, MITEBEX_IHasName_Get<string>, MITEBEX_IHasDescription<MITEBEX_ITextParagraphList>, MITEBEX_IHasShortName, MITEBEX_IHasShortName<string>, MITEBEX_IHasShortName_Get<string>, MITEBEX_IHasShortDescription, MITEBEX_IHasShortDescription_Get, MITEBEX_IAuthorizationDrivenObject, MITEBEX_IHasAuthorizationMapping, MITEBEX_IdentityAuthorizationDrivenObject, MITEBEX_IHasRFC1766CultureName, MITEBEX_IHasReadOnlyRFC1766CultureName, MITEBEX_IApplySubstitutionRules, MITEBEX_ITranslatable {
        /// <summary>
        /// Marked Output and read-only, so callers cannot assign a creation date through this
        /// contract.
        /// </summary>
        [Description("The creation date for this item")]
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.Output, MITEBEX_KeyType.DataField)]
        [Browsable(true)]
        [Category("Contents")]
        DateTime CreationDate {
            get;
        }
        
        /// <summary>
        /// The whole list can be replaced through the setter, not only edited in place.
        /// </summary>
        [Browsable(true)]
        [Category("Contents")]
        [Description("The inner and outer references and dependencies used by this item")]
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        MITEBEX_IContentItemReferenceList ReferencesList {
            get;
            set;
        }
        
        /// <summary>
        /// The attribute marks it InputOutput although only a getter is declared, so loading it
        /// from a data source goes through the implementation rather than a public setter.
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        [Description("The date of the last modification made to the item")]
        [Category("Status")]
        [Browsable(true)]
        MITEBEX_IActionDescriptor LastUpdateDescriptor {
            get;
        }
        
        /// <summary>
        /// Same attributes and shape as LastUpdateDescriptor, and separate from the plain
        /// CreationDate value.
        /// </summary>
        [Category("Status")]
        [Description("The creation date of the item")]
        [Browsable(true)]
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        MITEBEX_IActionDescriptor CreationDescriptor {
            get;
        }
        
        /// <summary>
        /// Owning service; it gives the item access to reference type handlers, styles and
        /// GetLocalizeCode.
        /// </summary>
        MITEBEX_IContentItemsService Provider {
            get;
        }
        
        /// <summary>
        /// Settable and marked InputOutput; CloneToNewCulture takes the target culture as a name
        /// string instead.
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        CultureInfo Culture {
            get;
            set;
        }
        
        /// <summary>
        /// Payload is a string wrapped in MITEBEX_EventArgs.
        /// </summary>
        event EventHandler<MITEBEX_EventArgs<String>> ShortNameChanged;
        
        /// <summary>
        /// Takes the target culture by name, plus the identity the copy is made for.
        /// </summary>
        void CloneToNewCulture(string cultureName, MITEBEX_IIdentityProfile identity);
        
        /// <summary>
        /// Takes the action as an int; for reference, the implicit values of
        /// MITEBEX_AuthorizationAction are Deny 0, Allow 1, Unspecified 2.
        /// </summary>
        void SetUserAuthorizationByInt(string entity, int authorizationAction);
        
        /// <summary>
        /// Role counterpart of SetUserAuthorizationByInt, taking the same int action.
        /// </summary>
        void SetRoleAuthorizationByInt(string entity, int authorizationAction);
    }
}
