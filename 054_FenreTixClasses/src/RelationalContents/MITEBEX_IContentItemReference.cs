using System.ComponentModel;
using System.Web;

using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Text;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Business;
using FenreTix.Classes.Membership;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Globalization;

namespace FenreTix.Classes.RelationalContents
{
    #region INTERFACE MITEBEX_IContentItemReference
        
    /// <summary>
    /// Interface of objects providing content references, that can be associated to
    /// content objects.
    /// </summary>
    public interface MITEBEX_IContentItemReference:MITEBEX_IXmlSerializableDeserializable, MITEBEX_IdentityAuthorizationDrivenObject, MITEBEX_IHasOwner<MITEBEX_IRelationalContentItem>, MITEBEX_IHasCode, MITEBEX_IHasCode<MITEBEX_ICode>, MITEBEX_IHasCodeString, MITEBEX_IHasDescription<string>, MITEBEX_IHasName<string>, MITEBEX_IHasValue<string>, MITEBEX_IHasExtendedProperties, MITEBEX_IHasExtendedMetadata, MITEBEX_IResettable, MITEBEX_IHasRFC1766CultureName, MITEBEX_IHasReadOnlyRFC1766CultureName, MITEBEX_IApplySubstitutionRules
    {

        /// <summary>
        /// Returns a value indicating if the value currently contained in the object is
        /// a filename, based on the ContentType property value 
        /// </summary>
        string SetTypeByValueAsFileName();
        
        /// <summary>
        /// Gets or sets the type of the reference, that classifies the value
        /// </summary>
        [Browsable(true)]
        [Description("The type of the reference, that classifies the Value field")]
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        string ValueContentType { get; set; }

        /// <summary>
        /// Sets the value
        /// </summary>
        /// <param name="v">The value to set</param>
        void SetValue(string v);

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        [Description("The creation date of the item")]
        [Browsable(true)]
        [Category("Status")]
        MITEBEX_IActionDescriptor CreationDescriptor { get; }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        [Description("The date of the last modification made to the item")]
        [Browsable(true)]
        [Category("Status")]
        MITEBEX_IActionDescriptor LastUpdateDescriptor { get; }

        MITEBEX_IContentItemsService Provider { get; }

    }
    
    #endregion
}
