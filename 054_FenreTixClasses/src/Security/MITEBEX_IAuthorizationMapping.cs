/*
 * Maps string keys to authorization sets as a dictionary that can be serialized, cloned, searched
 * and initialized from a property bag. Callers grant or deny whole groups of users or roles under
 * one key and can ensure an anonymous user entry. Access is evaluated either for one user with
 * that user's roles, or for many identity profiles at once.
 */
namespace FenreTix.Classes.Security {
    using System.Collections.Generic;
    using System.Data.Common;
    using FenreTix.Classes.Business;
    using System.Data;
    using System.Xml;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.Codes;
    
    
    public interface MITEBEX_IAuthorizationMapping : MITEBEX_IXmlSerializablePropertyBag<MITEBEX_IAuthorizationSet>, MITEBEX_IXmlSerializablePropertyBag<string, MITEBEX_IAuthorizationSet>, MITEBEX_IXmlSerializableDeserializable, MITEBEX_IXmlSerializable, MITEBEX_IXmlDeserializable, MITEBEX_IHasXmlNodeTagName, MITEBEX_IHasSerializationProcessor, System.Runtime.Serialization.ISerializable, System.Xml.Serialization.IXmlSerializable, MITEBEX_Initialize<MITEBEX_IXmlSerializablePropertyBag<MITEBEX_IAuthorizationSet>>, MITEBEX_IFindAsDataSetBySearchString, MITEBEX_IFindAsDataSet, MITEBEX_IFindAsArrayBySearchString<KeyValuePair<string, MITEBEX_IAuthorizationSet>>, IDictionary<string, MITEBEX_IAuthorizationSet>, ICollection<KeyValuePair<string, MITEBEX_IAuthorizationSet>>, IEnumerable<KeyValuePair<string, MITEBEX_IAuthorizationSet>>, System.Collections.IEnumerable, MITEBEX_IdentityAuthorizationDrivenObject, System.ICloneable {
        bool Contains(string mappingKey);
        
        /// <summary>
        /// forceNewValue chooses whether an existing anonymous entry is overwritten or kept.
        /// </summary>
        void EnsureAnonymousUserAuthorization(MITEBEX_AuthorizationAction action, bool forceNewValue);
        
        void AllowUsers(string mappingKey, IEnumerable<string> users);
        
        void DenyUsers(string mappingKey, IEnumerable<string> users);
        
        void AllowRoles(string mappingKey, IEnumerable<string> roles);
        
        void DenyRoles(string mappingKey, IEnumerable<string> roles);
        
        /// <summary>
        /// Receives the user's roles, so the result can reflect role rules as well as the user's
        /// own rule.
        /// </summary>
        MITEBEX_AuthorizationAction GetUserAuthorization(string mappingKey, string username, IEnumerable<string> userRoles);
        
        /// <summary>
        /// Batch evaluation keyed by identity profile; EvaluateAuthorizationsAsDataSet returns the
        /// same kind of result as a DataSet.
        /// </summary>
        Dictionary<MITEBEX_IIdentityProfile, MITEBEX_AuthorizationAction> EvaluateAuthorizations(string mappingKey, IEnumerable<MITEBEX_IIdentityProfile> identityProfiles);
        
        DataSet EvaluateAuthorizationsAsDataSet(string mappingKey, IEnumerable<MITEBEX_IIdentityProfile> identityProfiles);
    }
}
