/*
 * Looks up data access layers by code and persists that collection as XML as part of a provider
 * service. The provider owns a single MITEBEX_DALList, created bound to itself in the constructor
 * and replaced wholesale when deserializing. Lookups, adds, the count and the key listing all go
 * through that list. XML reading and writing handle the base service fields first, then the list
 * under a dals child element.
 */
using System.Security;
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Messaging;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource
    {
    public class MITEBEX_DALProvider : MITEBEX_Service, MITEBEX_IDALProvider
        {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_DALProvider));
        private const string _dalsTagName ="dals";
        private MITEBEX_DALList _dals;

        public MITEBEX_DALProvider(MITEBEX_IService o): base(o)
            {
            _dals = new MITEBEX_DALList(this);
            }


        public MITEBEX_IDAL GetItem(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
            {
            // Returns null rather than throwing when no DAL matches. The logging below runs only
            // when debug output is on, so a miss is otherwise silent.
            MITEBEX_IDAL d = _dals.GetItem(key, identity);
            if (_log.IsDebugEnabled)
                {
                if (d == null)
                    {
                    _log.Debug("Cannot find " + typeof(MITEBEX_IDAL) + " with key '" + key + "'");
                    }
                else
                    {
                    _log.Debug("Found '" + d + "' with key '" + key + "'");
                    }
                }
            
            return d;
            }

        public void AddItem(MITEBEX_IDAL item)
            {
            _dals.Add(item);
            }
            public int Count
            {
                get { return _dals.Count; }
            }

        public string[] GetKeys()
            {
            // The array is sized from Count before enumerating, so the list must not change during
            // the loop; keys come out in the list's enumeration order.
            string[] codesList = new string[Count];
            int i = 0;
            foreach(MITEBEX_IDAL dal in _dals)
                {
                codesList[i] = dal.CodeString;
                i++;
                }
            return codesList;
            }

        #region Overrides of MITEBEX_Service
        /// <summary>
        /// Gets the user friendly name for type instances of this inherited class.
        /// </summary>
        /// <value>The name.</value>
        public override string Name
            {
            get
                {
                return "Data Abstraction Layer Factory";
                }
            }

        public override void FromXmlNode(XmlNode nodo)
            {
            base.FromXmlNode(nodo);
            // Replaces the list built in the constructor, giving the processor a fresh list bound
            // to this provider together with the dals child name.
            _dals = SerializationProcessor.FromParentXmlNode_IXmlDeserializable<MITEBEX_DALList>(nodo, _dalsTagName, new MITEBEX_DALList(this));
            }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
            {
            base.SerializeIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode_IXmlSerializable(parentNode, _dals, _dalsTagName);
            }

        #endregion
        }
    }
