/*
 * An ordered, serializable list of authorization entries addressed by entity name. Entries can be
 * added from an enum, a string, an int or three flags, and can be found, removed and moved up or
 * down. Order is kept and editable, as IndexOfEntity and the move operations show.
 */
namespace FenreTix.Classes.Security {
    using System.Data.Common;
    using FenreTix.Classes.Business;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.GenericInterfaces;
    using System.Collections.Generic;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.Utils;
    
    
    public interface MITEBEX_IAuthorizationsList : MITEBEX_IXmlSerializableDeserializableList<MITEBEX_IAuthorization>, MITEBEX_IXmlWeakTypedSerializableDeserializableList<MITEBEX_IAuthorization>, IList<MITEBEX_IAuthorization>, ICollection<MITEBEX_IAuthorization>, IEnumerable<MITEBEX_IAuthorization>, System.Collections.IEnumerable, MITEBEX_IFindAsArrayBySearchString<MITEBEX_IAuthorization>, MITEBEX_Initialize<MITEBEX_IXmlWeakTypedSerializableDeserializableList<MITEBEX_IAuthorization>>, MITEBEX_IFindAsDataSetBySearchString, MITEBEX_IFindAsDataSet, MITEBEX_IFindAsUsernameAuthorizedDataSetBySearchString {
        /// <summary>
        /// Lookup by entity string, alongside the integer indexer of IList.
        /// </summary>
        MITEBEX_IAuthorization this[string entityKey] {
            get;
        }
        
        /// <summary>
        /// Text and integer forms of AddEntity, for callers that hold the action in that form.
        /// </summary>
        void AddEntityByString(string entity, string authorizationAction);
        
        void AddEntityByInt(string entity, int authorizationAction);
        
        bool ContainsEntity(string entity);
        
        void AddEntity(string entity, MITEBEX_AuthorizationAction authorizationAction);
        
        void AddEntity(string entity, bool isAllowed, bool isDenied, bool isUnspecified);
        
        int IndexOfEntity(string entity);
        
        /// <summary>
        /// Shifts one entry's position; IndexOfEntity reports where it ends up.
        /// </summary>
        void MoveUpEntity(string entity);
        
        void MoveDownEntity(string entity);
        
        /// <summary>
        /// Reports through its bool result whether an entry was removed.
        /// </summary>
        bool RemoveEntity(string entity);
    }
}
