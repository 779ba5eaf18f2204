/*
 * Holds one mapping key's rules as two lists, one for users and one for roles, and evaluates them
 * for one identity or many. It also implements the per-object authorization operations, so a set
 * can be queried by user or role name directly.
 */
namespace FenreTix.Classes.Security {
    using System.Web;
    using System.Collections.Generic;
    using System.Web.Security;
    using System.Data.Common;
    using FenreTix.Classes.Business;
    using System.Data;
    using System.Xml;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Codes;
    
    
    public interface MITEBEX_IAuthorizationSet : MITEBEX_IXmlSerializableDeserializable, MITEBEX_IXmlSerializable, MITEBEX_IXmlDeserializable, MITEBEX_IHasXmlNodeTagName, MITEBEX_IHasSerializationProcessor, System.Runtime.Serialization.ISerializable, System.Xml.Serialization.IXmlSerializable, MITEBEX_IAuthorizationDrivenObject, System.ICloneable {
        MITEBEX_IUsersAuthorizationsList UsersRules {
            get;
        }
        
        MITEBEX_IRolesAuthorizationsList RolesRules {
            get;
        }
        
        /// <summary>
        /// Same signature as the mapping's method, scoped to this one set.
        /// </summary>
        void EnsureAnonymousUserAuthorization(MITEBEX_AuthorizationAction action, bool forceNewValue);
        
        Dictionary<MITEBEX_IIdentityProfile, MITEBEX_AuthorizationAction> EvaluateAuthorizations(IEnumerable<MITEBEX_IIdentityProfile> identityProfiles);
        
        DataSet EvaluateAuthorizationsAsDataSet(IEnumerable<MITEBEX_IIdentityProfile> identityProfiles);
        
        /// <summary>
        /// Single-identity form; EvaluateAuthorizations returns the same kind of result per profile
        /// in a dictionary keyed by profile.
        /// </summary>
        MITEBEX_AuthorizationAction EvaluateAuthorization(MITEBEX_IIdentityProfile identity);
    }
}
