/*
 * Holds the connection string and connection type read from a "dbConnMan" XML node, and hands out
 * database proxies built from them. FromXmlNode resolves the connection class name first through
 * the dynamic assemblies cache found among services, then through Type.GetType. It rejects an
 * empty name, an unresolved type or an empty connection string, and SerializeIntoXmlNode writes
 * the same two values back. GetNewProxy copies the current settings into a new proxy, so it gives
 * a usable proxy only after deserialization or after both properties have been set.
 */
#region Using Directives

using System;
using System.Data.SqlClient;
using System.Xml;

using log4net;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;

using FenreTix.Classes;

#endregion

namespace FenreTix.Classes.DB
{
    public class MITEBEX_DbProxyFactoryService :
        MITEBEX_Service,
        MITEBEX_IDBConnectionManager
    {
        #region > Fields <

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_DbProxyFactoryService));

        /// <summary>
        /// Caches the service lookup. While no cache service is found this stays null, and the
        /// lookup is repeated on each access.
        /// </summary>
        private MITEBEX_DynamicAssembliesCache _lazyAssemblyCache = null;

        #endregion
        
        #region > Constructors <

        public MITEBEX_DbProxyFactoryService(MITEBEX_IService o)
            : base(o)
        { 
        }

        #endregion

        #region > MITEBEX_Service implementation <

        public override string Name
        {
            get { return "Database Proxy Service"; }
        }

        public override string XmlNodeTagName
        {
            get { return "dbConnMan"; }
        }

        #endregion

        #region > MITEBEX_IDBConnectionManager implementation <

        public string ConnectionString { get; set; }

        public Type ConnectionType { get; set; }

        public MITEBEX_DynamicAssembliesCache AssemblyCache
        {
            get 
            {
                if (_lazyAssemblyCache == null)
                {
                    _lazyAssemblyCache = this.FindService<MITEBEX_DynamicAssembliesCache>();
                }

                return _lazyAssemblyCache; 
            }
        }

        #endregion

        #region > Proxy factory <

        public MITEBEX_IDatabaseProxy GetNewProxy()
        {
            // The settings are assigned once when the proxy is created, so later assignments to
            // ConnectionString or ConnectionType here do not reach proxies already handed out.
            return
                new MITEBEX_DatabaseProxy()
                        {
                            ConnectionString = ConnectionString,
                            ConnectionType = ConnectionType
                        };
        }
        
        #endregion

        #region > MITEBEX_XmlSerializable implementation <

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_String(
                parentNode,
                ConnectionString,
                "connectionString");

            SerializationProcessor.SerializeIntoXmlNode_String(
                parentNode,
                ConnectionType != null ? ConnectionType.FullName : string.Empty,
                "connectionClassName");
        }

        #endregion
        
        #region > MITEBEX_IXmlDeserializable implementation <

        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);
            
            string connectionClassName = SerializationProcessor.FromParentXmlNode_String(nodo, "connectionClassName", string.Empty);
            _log.Info("connectionClassName = " + connectionClassName);
            if (!connectionClassName.HasReadableContent())
            {
                throw new MITEBEX_InvalidOperationException(
                        355909346934L,
                        "Cannot load a '" + Name + "' service without a valid connection class name");
            }

            if (AssemblyCache != null)
            {
                // If the cache yields null, the Type.GetType fallback below still runs.
                ConnectionType = AssemblyCache.GetType(connectionClassName, true);
                _log.Info("ConnectionType(1) = " + ConnectionType);
            }
            if (ConnectionType == null)
            {
                // Type.GetType with a plain name returns null when the type cannot be found. A
                // class outside the calling assembly and mscorlib therefore needs an
                // assembly-qualified name here.
                ConnectionType = Type.GetType(connectionClassName);
                _log.Info("ConnectionType(2) = " + ConnectionType);
            }

            if (ConnectionType == null)
            {
                throw new MITEBEX_InvalidOperationException(
                        3475467567L,
                        "Cannot load an '" + Name + "' without a valid connection class");
            }

            // The connection string is read only after the type has resolved, so a bad class name
            // is reported first.
            ConnectionString = SerializationProcessor.FromParentXmlNode_String(nodo, "connectionString", string.Empty);
            // Only whether the string is set is logged, which keeps its contents out of the log.
            _log.Info("ConnectionString = " + (ConnectionString.HasReadableContent() ? "[set]" : "[empty]"));
            if (!ConnectionString.HasReadableContent())
            {
                throw new MITEBEX_InvalidOperationException(
                        239967979797L,
                        "Cannot load a '" + Name + "' service without a valid connection string");
            }
        }

        #endregion
    }
}
