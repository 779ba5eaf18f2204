/*
 * Holds one permission rule that pairs an entity name with an allow, deny or unspecified action,
 * and writes and reads that rule as child elements of an XML node. The Entity setter rejects blank
 * names, and the Is properties are derived from the action. Equality, hashing and cloning all use
 * exactly the entity and action pair. An instance built without arguments has entity "?" and the
 * action enum's default value.
 */
using System;
using System.Windows.Forms;
using System.Xml;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Security
{
    /// <summary>
    /// Incapsula le informazioni associate ad una specifica autorizzazione, ovvaro i dati necessari ad autorizzare
    /// </summary>
    public class MITEBEX_Authorization : MITEBEX_XmlSerializableDeserializable, MITEBEX_IAuthorization, ICloneable
    {
        #region Accessory vars
        private const string _authorizationTagName = "authorization";
        private const string _entityTagName = "entity";
        private MITEBEX_AuthorizationAction _authorization;
        /// <summary>
        /// "?" marks an instance whose entity was never set; it does not go through the setter's
        /// check.
        /// </summary>
        private string _entity = "?";
        #endregion

        #region Ctors
        public MITEBEX_Authorization()
        {
        }
        public MITEBEX_Authorization(string e)
        {
            // Goes through the setter, so a blank name throws code 694 here.
            Entity = e;
        }
        /// <summary>
        /// Ctor di base
        /// </summary>
        /// <param name="a">The authorization action</param>
        public MITEBEX_Authorization(MITEBEX_AuthorizationAction a)
        {
            // Leaves the entity at "?".
            _authorization = a;
        }
        /// <summary>
        ///  Ctor di base
        /// </summary>
        /// <param name="e">Entity name string</param>
        /// <param name="a">The authorization action</param>
        public MITEBEX_Authorization(string e, MITEBEX_AuthorizationAction a)
        {
            Entity = e;
            _authorization = a;
        }
        #endregion

        #region Properties

        /// <summary>
        /// Ottiene o setta il tipo di autorizzazione
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InOut, MITEBEX_KeyType.Unchecked)]
        public MITEBEX_AuthorizationAction AuthorizationAction
        {
            get { return _authorization; }
            set { _authorization = value; }
        }

        /// <summary>
        /// Ottiene o setta il nome dell'autorizzazione
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InOut, MITEBEX_KeyType.Primary)]
        public string Entity
        {
            get { return _entity; }
            set
            {
                // When the check fails, code 694 is thrown and the field keeps its previous value.
                if (MITEBEX_Utils.HasReadableContent(value) == false)
                {
                    throw new MITEBEX_ArgumentException(694, "Cannot set an empty, blank or null value for the entity name");
                }
                _entity = value;
            }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InOut, MITEBEX_KeyType.Unchecked)]
        public bool IsAllowed
        {
            // All three Is properties depend only on AuthorizationAction, so at most one of them
            // is true, and all three are false for any other action value.
            get { return AuthorizationAction == MITEBEX_AuthorizationAction.Allow; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InOut, MITEBEX_KeyType.Unchecked)]
        public bool IsDenied
        {
            get { return AuthorizationAction == MITEBEX_AuthorizationAction.Deny; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InOut, MITEBEX_KeyType.Unchecked)]
        public bool IsUnspecified 
        { 
            get { return AuthorizationAction == MITEBEX_AuthorizationAction.Unspecified; } 
        }

        #endregion

        #region Xml

        /// <summary>
        /// Seriarializes the current object into the given parent node
        /// </summary>
        /// <param name="parentNode">The parent node</param>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            // The base class writes its part first; then the action and the entity are written
            // under the tags "authorization" and "entity", the same two tags FromXmlNode reads.
            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode(parentNode, _authorization, _authorizationTagName, MITEBEX_TypeSerializationMode.Default);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _entity, _entityTagName, MITEBEX_TypeSerializationMode.Default);
        }

        /// <summary>
        /// Deserializes from the xml node
        /// </summary>
        /// <param name="nodo">The node containing serialized info</param>
        public override void FromXmlNode(XmlNode nodo)
        {
            _authorization = SerializationProcessor.FromParentXmlNode(nodo, _authorization, _authorizationTagName);
            // Assigns the field directly, so a deserialized entity bypasses the setter's
            // blank-name check.
            _entity = SerializationProcessor.FromParentXmlNode(nodo, _entity, _entityTagName);
        }

        #endregion

        #region metodi public

        /// <summary>
        /// Restituisce una copia di se stesso
        /// </summary>
        public object Clone()
        {
            // Builds a new instance from the same entity and action, so the copy compares equal to
            // the original but is a different reference.
            return new MITEBEX_Authorization(Entity, AuthorizationAction);
        }
        #endregion

        #region operators
        public static bool operator !=(MITEBEX_Authorization l1, MITEBEX_Authorization l2)
        {
            // Defined through ==, so the two operators always agree.
            return (!(l1 == l2));
        }

        public static bool operator ==(MITEBEX_Authorization l1, MITEBEX_Authorization l2)
        {
            // The same reference, including two nulls, counts as equal; a null against a non-null
            // does not.
            if (Object.ReferenceEquals(l1, l2) == true)
            {
                return true;
            }

            if (Object.ReferenceEquals(l1, null) == true)
            {
                return false;
            }

            if (Object.ReferenceEquals(l2, null) == true)
            {
                return false;
            }


            // Entity names are compared with ordinal, case-sensitive string equality, so "Orders"
            // and "orders" differ.
            return (l1.Entity == l2.Entity) && (l1.AuthorizationAction == l2.AuthorizationAction);


        }

        /// <summary>
        /// Agrees with operator == for a non-null argument; an object of any other type is never
        /// equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }

            MITEBEX_Authorization si = obj as MITEBEX_Authorization;
            if (si == null)
            {
                return false;
            }


            return (Entity == si.Entity) && (AuthorizationAction == si.AuthorizationAction);
        }


        public override int GetHashCode()
        {
            // The hash comes from ToString, which includes both the entity and the action, so
            // equal instances hash equally. Changing either property after the instance is stored
            // in a hash-based collection changes its hash.
            return this.ToString().GetHashCode();
        }
        #endregion

        public override string ToString()
        {
            // For example, entity "Orders" with action Allow gives "'Orders' is Allow".
            return String.Format("'{0}' is {1}", Entity, AuthorizationAction);
        }

    }
}
