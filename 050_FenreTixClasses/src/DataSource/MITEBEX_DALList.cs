/*
 * Holds a service's data-access objects (MITEBEX_IDAL) and rebuilds them from XML. Every
 * constructor rejects a null parent service. During deserialization, GetNewItemInstance reads each
 * node's type attribute, resolves it with Type.GetType and constructs the object with that parent.
 * The new object then reads its own node. Items are written with their assembly-qualified type
 * name so the same lookup succeeds on reload. The list reports that it allows neither null nor
 * duplicate items. Contains treats two DALs with equal CodeString as the same item, and GetItem
 * finds an item by code value.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Xml;

using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes;

#endregion

namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Introduced to deserialize DALS without explicit method
    /// because their constructors require a service instance
    /// </summary>
    public sealed class MITEBEX_DALList :
        MITEBEX_XmlSerializableDeserializableList<MITEBEX_IDAL>,
        MITEBEX_IHasParent<MITEBEX_IService>,
        MITEBEX_IGenericAbstractFactory<MITEBEX_IDAL>
    {
        #region > Fields <

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_DALList));

        /// <summary>
        /// Set once by SetParent from the constructors and passed to every DAL created during
        /// deserialization.
        /// </summary>
        private MITEBEX_IService _parent = null;

        #endregion

        #region > Constructors <
        #region >> Overloaded <<

        /// <summary>
        /// Default constructor
        /// </summary>
        public MITEBEX_DALList(MITEBEX_IService parent)
        {
            SetParent(parent);
        }

        /// <summary>
        /// Constructor from a single initial MITEBEX_DAL
        /// </summary>
        /// <param name="item">initial MITEBEX_DAL item</param>
        public MITEBEX_DALList(MITEBEX_IService parent, MITEBEX_IDAL item)
            :
                base(item)
        {
            SetParent(parent);
        }

        /// <summary>
        /// Constructor from an array of initial MITEBEX_DAL
        /// </summary>
        /// <param name="array">array of MITEBEX_DAL to sets as initial items</param>
        public MITEBEX_DALList(MITEBEX_IService parent, MITEBEX_IDAL[] array)
            :
                base(array)
        {
            SetParent(parent);
        }

        /// <summary>
        /// Constructor from a generic List of MITEBEX_DAL
        /// </summary>
        /// <param name="list">List of MITEBEX_DAL to sets as initial items</param>
        public MITEBEX_DALList(MITEBEX_IService parent, List<MITEBEX_IDAL> list)
            :
                base(list)
        {
            SetParent(parent);
        }

        /// <summary>
        /// Copy Constructor
        /// </summary>
        /// <param name="srcList">source list to copy from</param>
        public MITEBEX_DALList(MITEBEX_IService parent, MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_IDAL> srcList)
            :
                base(srcList)
        {
            SetParent(parent);
        }

        #endregion
        #endregion

        #region > Properties <

        public MITEBEX_IService Parent
        {
            get { return _parent;  }
        }

        #endregion

        #region > XmlDeserializable implementation <

        protected override MITEBEX_IDAL GetNewItemInstance(XmlNode n)
        {
            XmlAttribute a = n.Attributes[SerializationProcessor.TypeTagName];
            // A node without the type attribute cannot be mapped to a class, so deserialization
            // stops here and the node's XML is included in the message.
            if (a == null)
            {
                throw new MITEBEX_InvalidOperationException(
                        1263L,
                        "Cannot deserialize an item of type '" + typeof(MITEBEX_IDAL) 
                            + "', because the given node doesn't contain a valid '"
                            + SerializationProcessor.TypeTagName + "' attribute: "
                            + n.OuterXml);
            }

            string classToResolve = a.Value;
            if (!MITEBEX_Utils.HasReadableContent(classToResolve))
            {
                throw new MITEBEX_InvalidOperationException(
                    1256L,
                    "Cannot create a new " + typeof(MITEBEX_IDAL)
                        + ", unable to get a valid AssemblyQualifiedName from the given "
                        + typeof(XmlNode));
            }

            _log.Debug("DAL class to resolve is '" + classToResolve + "'");

            // Type.GetType returns null when the type is not found. A type outside this assembly
            // and mscorlib resolves only if the attribute holds an assembly-qualified name.
            Type t = Type.GetType(classToResolve);
            if (t == null)
            {
                throw new MITEBEX_InvalidOperationException(
                    1257L,
                    "Cannot create a new " + typeof(MITEBEX_IDAL) + ", unable to resolve the type '" + classToResolve + "'");
            }

            _log.Debug("DAL class resolved as '" + t.AssemblyQualifiedName + "'");

            // The resolved type needs a public constructor taking one argument compatible with the
            // parent service; otherwise Activator throws MissingMethodException. A type that does
            // not implement MITEBEX_IDAL fails the cast with InvalidCastException.
            MITEBEX_IDAL dal 
                =
                    (MITEBEX_IDAL)Activator.CreateInstance(t, new object[] { this.Parent });
            if (dal == null)
            {
                throw new MITEBEX_InvalidOperationException(
                    1257L,
                    "Cannot create a new " + t.FullName + " instance");
            }

            _log.Debug("DAL of type '"
                        + t.AssemblyQualifiedName + "' has been created: '"
                        + dal + "'");

            // The object is constructed before its XML is read, so its constructor can rely only
            // on the parent service, not on node content.
            dal.FromXmlNode(n);

            _log.Debug("DAL initialized: '" + dal + "'");

            return dal;
        }

        protected override void SerializeItem(XmlNode parentNode, MITEBEX_IDAL tp)
        {
            // The type is written assembly-qualified so that GetNewItemInstance can resolve the
            // class with Type.GetType on reload.
            SerializationProcessor.SerializeIntoXmlNode(
                parentNode, 
                tp, 
                GetInnerElementTagName(),
                MITEBEX_TypeSerializationMode.AssemblyQualifiedName);
        }

        #endregion

        #region > MITEBEX_XmlSerializableDeserializableList<MITEBEX_IDAL> implementation <

        public override bool AllowDuplicatedItems()
        {
            return false;
        }

        public override bool AllowNullItems()
        {
            return false;
        }

        public override bool CheckItemsValidityByReflectionInspection()
        {
            // to avoid controls
            return true;
        }

        public override string GetInnerElementTagName()
        {
            return "dal";
        }

        #endregion

        #region > MITEBEX_IContains<MITEBEX_IDAL> implementation <
        
        public override bool Contains(
            MITEBEX_IDAL item
            )
        {
            {
                if (item == null)
                {
                    return false;
                }

                // Matches by reference first, then by CodeString. For example, a list holding a
                // DAL whose CodeString is "A" reports true for another instance whose CodeString
                // is also "A".
                foreach (MITEBEX_IDAL i in this)
                {
                    if (i == item)
                    {
                        return true;
                    }
                    else if (i.CodeString == item.CodeString)
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        #endregion

        #region > MITEBEX_ILoad_MITEBEX_ICode implementation <

        /// <summary>
        /// Returns the first item whose Code.Value equals key.Value (compared with ==), or null if
        /// none does. The identity argument is not consulted.
        /// </summary>
        public MITEBEX_IDAL GetItem(
            MITEBEX_ICode key,
            MITEBEX_IIdentityProfile identity)
        {
            {
                foreach (MITEBEX_IDAL ogg in this)
                {
                    if (ogg.Code.Value == key.Value)
                    {
                        return ogg;
                    }
                }
            }
            return null;
        }

        #endregion

        #region > Services management <

        /// <summary>
        /// Null check shared by all constructors; the exception message includes this list's
        /// ToString.
        /// </summary>
        void SetParent(MITEBEX_IService parent)
        {
            if (parent == null)
            {
                throw new MITEBEX_ArgumentNullException(
                    1256L,
                    "parent",
                    "Unable to allocate '" + this + "' using a null " + typeof(MITEBEX_IService));
            }

            _parent = parent;
        }

        #endregion
    }
}
