/*
 * Describes one authorization entry: an entity string used as primary key, paired with an action.
 * Shortcut flags cover the allowed and unspecified states, and the entry can be cloned and
 * serialized.
 */
namespace FenreTix.Classes.Security {
    using System;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.DesignPatterns.Adapter;
    
    
    public interface MITEBEX_IAuthorization : MITEBEX_IXmlSerializableDeserializable, MITEBEX_IXmlSerializable, MITEBEX_IXmlDeserializable, MITEBEX_IHasXmlNodeTagName, MITEBEX_IHasSerializationProcessor, System.Runtime.Serialization.ISerializable, System.Xml.Serialization.IXmlSerializable, ICloneable {
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        MITEBEX_AuthorizationAction AuthorizationAction {
            get;
            set;
        }
        
        /// <summary>
        /// The authorizations list looks entries up by this string through its this[string]
        /// accessor.
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.PrimaryKey)]
        string Entity {
            get;
            set;
        }
        
        /// <summary>
        /// No IsDenied is declared; if both flags track AuthorizationAction, Deny is the case where
        /// both read false.
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        bool IsAllowed {
            get;
        }
        
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.DataField)]
        bool IsUnspecified {
            get;
        }
    }
}
