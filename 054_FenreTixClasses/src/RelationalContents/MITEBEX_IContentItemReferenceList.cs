/*
 * Describes an XML-serializable list of content item references owned by a relational content
 * item. Entries are added from several kinds of input and looked up by code string. Searches
 * return either arrays or DataSets, and the list also exposes a role subsystem and a content items
 * service.
 */
using System;
using System.Data;
using System.ComponentModel;
using System.Web;

using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Text;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Security;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Membership;

namespace FenreTix.Classes.RelationalContents
{
    #region INTERFACE MITEBEX_IContentItemReferenceList

    /// <summary>
    /// Interface of objects providing a list of "IContentItemReferenceCollection" objects.
    /// </summary>
    public interface MITEBEX_IContentItemReferenceList:MITEBEX_IXmlSerializableDeserializableList<MITEBEX_IContentItemReference>, MITEBEX_IFindAsArrayBySearchString<MITEBEX_IContentItemReference>, MITEBEX_Initialize<MITEBEX_IXmlWeakTypedSerializableDeserializableList<MITEBEX_IContentItemReference>>, MITEBEX_IFindAsDataSetBySearchString, MITEBEX_IHasOwner<MITEBEX_IRelationalContentItem>, MITEBEX_IApplySubstitutionRules
    {
        MITEBEX_IRoleSubSystem RoleSubSystem { get; }

        MITEBEX_IContentItemsService Provider { get; }

        /// <summary>
        /// The Add overloads build a reference from different input (name, value and type strings,
        /// a content item, or a Uri) and each returns a MITEBEX_ICode.
        /// </summary>
        MITEBEX_ICode Add(string n, string v, string t);
        MITEBEX_ICode Add(MITEBEX_IRelationalContentItem rci);
        MITEBEX_ICode Add(Uri uri);
        void Remove(MITEBEX_IRelationalContentItem rci);

        MITEBEX_IContentItemReference this[string code] { get; set; }
        /// <summary>
        /// The new modifier makes these hide any same-named members of the base interfaces, so
        /// calls through this interface bind to these signatures and result types.
        /// </summary>
        new MITEBEX_IContentItemReference TryGetByCodeString(string code);
        new bool ContainsCodeString(string code);
        bool ContainsValue(string code);
        new MITEBEX_IContentItemReference[] FindAsArrayBySearchString(string searchString, string referenceType, MITEBEX_IIdentityProfile identity);
        new DataSet FindAsDataSetBySearchString(string searchString, string referenceTypeName, MITEBEX_IIdentityProfile identity);

        /// <summary>
        /// DataObjectMethod marks this as the default Select method when the type is bound as a
        /// data object, for example by ObjectDataSource.
        /// </summary>
        [DataObjectMethod(DataObjectMethodType.Select, true)]
        DataSet FindAsUsernameAuthorizedMappingDataSetBySearchStringLoosyType(string searchString, string referenceTypeName, string mappingKey, string username);
        /// <summary>
        /// Returns another list of the same interface type, so the result can be searched or
        /// filtered again.
        /// </summary>
        MITEBEX_IContentItemReferenceList GetByType(string referenceTypeName); 

    }
    #endregion
}
