/*
 * Forms the common base for services arranged in a tree. Each instance keeps its parent, a code, a
 * set of attached child services keyed and sorted by code, and enabled, debug, design and
 * safe-execution flags. State moves to and from XML through SerializeIntoXmlNode and FromXmlNode,
 * and to and from storage through a MITEBEX_IDAL held in Source, which Initialize and
 * SaveToDataSource set. Loading reads from the data source, applies FromXmlNode, then restores the
 * requested code. Saving checks CanSave and can fall back to the parent, while SaveDataCascade
 * walks the child services recursively. Lookups by code, name, type or predicate go to
 * MITEBEX_ServiceFinder starting at this instance.
 */
using System;
using System.Collections.Generic;
using System.Security;
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Collections;

namespace FenreTix.Classes.Services
    {
    public abstract class MITEBEX_Service : MITEBEX_XmlSerializableDeserializable , MITEBEX_IService ,MITEBEX_ISafeExecutionMode , MITEBEX_IDebuggable , MITEBEX_IDesignMode 
        {
        private static readonly ILog _log = log4net.LogManager.GetLogger(typeof(MITEBEX_Service));

        private const string _codeTagName = "code";
        private const string _subSystemsListTagName = "subSystems";
        private const string _enabledTagName = "enabled";
        private const string _debugModeTagName = "debugMode";
        private const string _designModeTagName = "designMode";
        private const string _safeExecutionModeStateTagName = "safeExecutionModeState";
        private const string _nameTagName = "name";
        private const string _saveDataWillFallbackToParentSubSystemIfCantSaveTagName = "saveDataWillFallbackToParentSubSystemIfCantSave";
        
        private readonly MITEBEX_IService _parent;
        private bool _debugMode;
        private bool _designMode;
        private bool _safeExecutionModeState;
        /// <summary>
        /// Used by ToString, log messages and error text, and written to XML as the name element.
        /// </summary>
        public abstract string Name { get; }

        private MITEBEX_IHasCode<MITEBEX_ICode> _creator;
        /// <summary>
        /// Starts with a code generated from date-time ticks, so an instance has a key for
        /// attaching before any code is loaded or assigned.
        /// </summary>
        private MITEBEX_StringCode _code = new MITEBEX_StringCode(MITEBEX_Utils.GetNewUniqueDateTimeTicksString());

        /// <summary>
        /// Children are keyed by code. SortedList forbids duplicate keys and enumerates in key
        /// order, which fixes the order of GetAttachedServices, debug propagation and cascade
        /// saves.
        /// </summary>
        private readonly SortedList<MITEBEX_ICode, MITEBEX_IService> _servicesList = new SortedList<MITEBEX_ICode, MITEBEX_IService>();
        private bool _enabled = true;
        /// <summary>
        /// Every instance gets its own super-administrator profile. CanSave and CanLoad check
        /// permission with this profile, not with the identity passed to save or load calls.
        /// </summary>
        private readonly MITEBEX_IIdentityProfile _identity = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        private MITEBEX_IDAL _source;

        protected MITEBEX_Service(MITEBEX_IService parent)
            {
            if (_log.IsDebugEnabled)
                {
                // Logging calls ToString, that is the subclass's Name, before the subclass
                // constructor body has run.
                _log.Debug("Allocating " + this + "...");
                }

            _parent = parent;
            // Reset is virtual and runs here, before any derived constructor body, so an override
            // cannot rely on fields that a subclass sets in its constructor.
            Reset();
            }

        /// <summary>
        /// Read by SaveData only when CanSave is false; it defaults to false.
        /// </summary>
        public bool SaveDataWillFallbackToParentSubSystemIfCantSave
            {
            get;
            set;
            }

        public MITEBEX_IIdentityProfile Identity
            {
                get { return _identity; }
            }

        public MITEBEX_IService Parent
            {
            get { return _parent; }
            }

        public bool ParentServiceIsAnonymous
            {
            get { return _parent == null; }
            }

        public MITEBEX_IHasCode<MITEBEX_ICode> Creator
            {
            get { return _creator; }
            set { _creator = value; }
            }

        public bool CreatorIsAnonymous
            {
            get { return _creator == null; }
            }

        public MITEBEX_IService[] GetAttachedServices()
            {
            // The array is filled in the sorted list's key order.
            MITEBEX_IService[] ac = new MITEBEX_IService[_servicesList.Count];
            int i = 0;
            foreach (KeyValuePair<MITEBEX_ICode, MITEBEX_IService> de in _servicesList)
                {
                ac[i] = de.Value;
                i++;
                }
            return ac;
            }

        public virtual void Attach(MITEBEX_IService s)
            {
            if (s == null)
                {
                throw new MITEBEX_ArgumentNullException(643, "Unable to attach a null Service reference to " + Name);
                }

            // The list is keyed by the code object the child holds at attach time. For a
            // MITEBEX_Service, setting Code to a different value later replaces that object, so
            // Detach(s) then looks up the new value and does not find the entry.
            MITEBEX_ICode sc = s.Code;
            // A duplicate code throws instead of replacing the existing child.
            if (_servicesList.ContainsKey(s.Code))
                throw new MITEBEX_Exception(0x284, string.Format("'{0}' already contains a '{1}' reference with the same code '{2}'", this.Name, s.Name, sc));

            _servicesList.Add(sc, s);
            _log.InfoFormat("Attached {0} with CodeString {1} to {2}", s.Name, s.Code, Name);
            }

        public virtual void Detach(MITEBEX_IService s)
            {
            if (s == null)
                {
                throw new MITEBEX_ArgumentNullException(0x285, "Unable to deattach a null Service reference from " + Name);
                }

            Detach(s.Code);
            }

        public virtual void Detach(MITEBEX_ICode c)
            {
            if (c == null)
                {
                throw new MITEBEX_ArgumentNullException(0x287, "Unable to detach a Service reference using an invalid key String from " + Name);
                }

            // Detaching an unknown code does nothing, whereas Attach rejects duplicates.
            if (!_servicesList.ContainsKey(c))return;

            _servicesList.Remove(c);
            _log.InfoFormat("Detached {0} from {1}", c, Name);

            }


        public MITEBEX_IService FindService(MITEBEX_ICode c)
            {
            // Each lookup uses a new finder that starts its search at this instance.
            MITEBEX_ServiceFinder sf = new MITEBEX_ServiceFinder();
            return sf.FindService(this, c);
            }

        public MITEBEX_IService FindService(string c)
            {
            MITEBEX_ServiceFinder sf = new MITEBEX_ServiceFinder();
            return sf.FindService(this, c);
            }

        public T FindService<T>() where T : MITEBEX_IService
            {
            return (T)FindService(typeof(T));
            }

        public MITEBEX_IService FindService(Type t)
            {
            MITEBEX_ServiceFinder sf = new MITEBEX_ServiceFinder();
            return sf.FindService(this, t);
            }

        public MITEBEX_IService FindService(Predicate<MITEBEX_IService> match)
            {
            MITEBEX_ServiceFinder sf = new MITEBEX_ServiceFinder();
            return sf.FindService(this, match);
            }

        public virtual bool IsValid
            {
            get {return true; }
            }

        public bool Enabled
            {
            get
                {
                return _enabled;
                }
            set
                {
                _enabled = value;
                }
            }

        /// <summary>
        /// Resets this instance to default values.
        /// </summary>
        public virtual void Reset()
            {
            // Only the child list is cleared; the flags, code, source and creator keep their
            // values, and any failure is wrapped in MITEBEX_ResetException.
            try 
                {
                _servicesList.Clear();
                }
            catch(Exception e)
                {
                throw new MITEBEX_ResetException(0x47d, "Error while resetting the service sub system", e);
                }
            }

        public override string ToString()
            {
            return Name;
            }

        public override string XmlNodeTagName
            {
            get { return "service"; }
            }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
            {
            // Any failure in the writes below is wrapped in MITEBEX_SerializationException, with
            // the original as the inner exception.
            try
                {
                base.SerializeIntoXmlNode(parentNode);
                // Name is computed by each subclass, so FromXmlNode does not read it back.
                SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Name, _nameTagName);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, Code, _codeTagName);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _enabled, _enabledTagName);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _safeExecutionModeState, _safeExecutionModeStateTagName);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _servicesList, _subSystemsListTagName);

                SerializationProcessor.SerializeIntoXmlNode(parentNode, _debugMode, _debugModeTagName);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _designMode, _designModeTagName);

                SerializationProcessor.SerializeIntoXmlNode(parentNode, SaveDataWillFallbackToParentSubSystemIfCantSave, _saveDataWillFallbackToParentSubSystemIfCantSaveTagName);
                }
            catch(Exception e)
                {
                throw new MITEBEX_SerializationException(0x449, "Unable to serialize the Service", e);
                }
            }
        public override void FromXmlNode(XmlNode nodo)
            {
            // The null check sits outside the try, so a null node surfaces as
            // MITEBEX_ArgumentNullException rather than being wrapped as a deserialization error.
            if(nodo == null)
                {
                throw new MITEBEX_ArgumentNullException(653, "nodo", "Unable to deserialize because the given xml node is null");
                }
            try
                {
                // When called through Initialize(k, data, identity), the code read here is
                // replaced again from the key after this method returns.
                this._code = SerializationProcessor.FromParentXmlNode<MITEBEX_StringCode>(nodo, _code, _codeTagName);
                this._enabled = SerializationProcessor.FromParentXmlNode<bool>(nodo, _enabled, _enabledTagName);
                this._safeExecutionModeState = SerializationProcessor.FromParentXmlNode<bool>(nodo, _safeExecutionModeState, _safeExecutionModeStateTagName);

                this._debugMode = SerializationProcessor.FromParentXmlNode<bool>(nodo, _debugMode, _debugModeTagName);
                this._designMode = SerializationProcessor.FromParentXmlNode<bool>(nodo, _designMode, _designModeTagName);
                
                this.SaveDataWillFallbackToParentSubSystemIfCantSave = SerializationProcessor.FromParentXmlNode<bool>(nodo, SaveDataWillFallbackToParentSubSystemIfCantSave, _saveDataWillFallbackToParentSubSystemIfCantSaveTagName, SaveDataWillFallbackToParentSubSystemIfCantSave);
                }
            catch(Exception e)
                {
                throw new MITEBEX_DeserializationException(0x467, "Unable to deserialize the Service", e);
                }
            }


        #region Implementation of MITEBEX_ISafeExecutionMode

        public bool SafeExecutionModeState
            {
            get
                {
                return GetSafeExecutionModeState();
                }
            set
                {
                SetSafeExecutionModeState(value);
                }
            }

        public bool GetSafeExecutionModeState()
            {
            return _safeExecutionModeState;
            }

        public bool SetSafeExecutionModeState(bool sem)
            {
            _safeExecutionModeState = sem;
            // Returns the stored value, which is always the value just passed in.
            return _safeExecutionModeState;
            }

        #endregion

        #region Implementation of MITEBEX_IDebuggable

        public bool DebugMode
            {
            get
                {
                return getDebugModeState();
                }
            set
                {
                setDebugModeState(value);
                }
            }

        public bool getDebugModeState()
            {
            return _debugMode;
            }

        public bool setDebugModeState(bool s)
            {
            _debugMode = s;
            // Propagates to every attached child, and since each child's DebugMode setter does the
            // same, the whole subtree follows. A child that does not implement MITEBEX_IDebuggable
            // makes the cast throw. The return value is always true.
            foreach (KeyValuePair<MITEBEX_ICode, MITEBEX_IService> p in _servicesList)
                {
                ((MITEBEX_IDebuggable)p.Value).DebugMode = s;
                }
            return (true);
            }

        #endregion

        #region Implementation of MITEBEX_IDesignMode

        public bool DesignMode
            {
            get
                {
                return _designMode;
                }
            set
                {
                // Unlike debug mode, design mode is not passed on to attached services.
                _designMode = value;
                }
            }

        #endregion

        #region Implementation of MITEBEX_IDataSourceDeserializable

        public virtual void Initialize(MITEBEX_ICode k, MITEBEX_IDAL ds, MITEBEX_IIdentityProfile identity)
            {
            try
                {
                // These checks run inside the try, so an empty key or a null source surfaces as
                // MITEBEX_ServiceException with the argument exception as its inner exception.
                if(k == null)
                    {
                    throw new MITEBEX_ArgumentException(654, "Can't initialize the current instance using an empty key");
                    }

                if(ds == null)
                    {
                    throw new MITEBEX_ArgumentException(655, "Can't initialize the current instance using a null data source");
                    }
                // Source and code are assigned before loading, so they keep the new values even
                // when LoadData or parsing then fails.
                _source = ds;
                _code = new MITEBEX_StringCode(k.Value);

                XmlNode node = ds.LoadData(k, identity);
                this.Initialize(k, node, identity);
                }
            catch(Exception e)
                {
                throw new MITEBEX_ServiceException(0x498, this, "Initialization error for key '" + k + "' using datasource " + ds, e);
                }
            }

        public void Initialize(MITEBEX_ICode k, XmlNode data, MITEBEX_IIdentityProfile identity)
            {
            XmlNode n;
            // A whole document is unwrapped to its root element, so FromXmlNode always receives
            // the element holding the service fields.
            if(data is XmlDocument)
                {
                n = ((XmlDocument)data).DocumentElement;
                }
            else
                {
                n = data;
                }
            this.FromXmlNode(n);
            // The key wins over any code stored in the XML: loading key A from data whose code
            // element says B leaves the code as A.
            _code = new MITEBEX_StringCode(k.Value);
            }

        #endregion

        #region Implementation of MITEBEX_IDataSourceSerializable

        /// <summary>
        /// Gets the Code having associated the current instance.
        /// </summary>
        public MITEBEX_ICode Code
            {
            get
                {
                return _code;
                }
            set
                {
                if (value == null)
                    throw new MITEBEX_ArgumentNullException(0x4f9, "value", "Cannot set a null code to '" + this + "'");
                // Stores a new MITEBEX_StringCode built from the value's text, so the field is
                // always a string code separate from the object passed in.
                _code = new MITEBEX_StringCode(value.Value);
                }
            }

        public virtual void SaveToDataSource(MITEBEX_IDAL ds, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
            {
            try
                {
                if(ds == null)
                    {
                    throw new MITEBEX_ArgumentException(656, "Can't save the current instance using a null data source");
                    }
                // The given source becomes this instance's Source before saving, so later SaveData
                // and LoadData calls use it. Any failure, including a null source, is rethrown as
                // MITEBEX_ServiceException.
                _source = ds;
                ds.SaveData(ToXmlNode(), Code, saveMode, identity);
                }
            catch(Exception e)
                {
                throw new MITEBEX_ServiceException(0x499, this, "Initialization error using datasource=" + ds + ", Save Mode=" + saveMode + ", Identity=" + identity, e);
                }
            }

        #endregion

        #region Implementation of MITEBEX_IHasSerializatioDeserializationDataSource

        /// <summary>
        /// The Serialization/deserialization data source.
        /// </summary>
        public MITEBEX_IDAL Source
            {
            get
                {
                return _source;
                }
            set
                {
                _source = value;
                }
            }
        #endregion

        #region Implementation of MITEBEX_ISave

        /// <summary>
        /// Saves this instance to a data source.
        /// </summary>
        /// <param name="saveMode">Save Mode.</param>
        /// <param name="identity">Identity.</param>
        public void SaveData(MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
            {
            // There are three outcomes. The instance saves to Source when CanSave allows it.
            // Otherwise, if fallback is on, the whole save goes to the parent, which must
            // implement MITEBEX_ISave and may climb further if it also falls back. Otherwise the
            // method throws.
            if (CanSave)
                {
                Source.SaveData(this.ToXmlNode(), this.Code, saveMode, identity);
                }
            else if (SaveDataWillFallbackToParentSubSystemIfCantSave)
                {
                if (Parent != null)
                    {
                    ((MITEBEX_ISave)Parent).SaveData(saveMode, identity);
                    }
                else
                    throw new MITEBEX_SaveException(0x4c4, this, "Cannot fallback and save the ParentSubSystem data, because the current ParentSubSystem is null");
                }
            else
                throw new MITEBEX_SaveException(0x4c5, this, "Cannot save the service data for '" + this + "', because the current Source is null");
           }

        /// <summary>
        /// Gets a value indicating if an instance is currently saveable/storeable ina DAL, having implemented the MITEBEX_IDataSourceSerializable interface.
        /// </summary>
        public bool CanSave
            {
            get
                {
                // False when there is no source, or when the source refuses saving for this code
                // under the instance's own Identity.
                if (Source == null) return false;
                if (!Source.CheckIfDataSaveIsAllowed(Code, Identity)) return false;
                return true;
                }
            }

        /// <summary>
        /// It saves cascading all registered subsystems.
        /// </summary>
        /// <param name="saveMode">The saving method to be used.</param>
        /// <param name="identity">The identity to be used for saving.</param>
        public List<MITEBEX_IService> SaveDataCascade(MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
            {
            List<MITEBEX_IService> savedSubSystemsList = new List<MITEBEX_IService>();
            // SaveData runs only when CanSave is true, so the parent fallback never triggers
            // during a cascade, and services that cannot save are skipped without error. The
            // result lists saved services depth-first, each service before its children in code
            // order, for example root, childA, grandchildA1, childB.
            if (CanSave)
                {
                SaveData(saveMode, identity);
                savedSubSystemsList.Add(this);
                }
            foreach (KeyValuePair<MITEBEX_ICode, MITEBEX_IService> pair in _servicesList)
                {
                List<MITEBEX_IService> subSystems = pair.Value.SaveDataCascade(saveMode, identity);
                savedSubSystemsList.AddRange(subSystems);
                }
            return savedSubSystemsList;
            }

        #endregion

        #region Implementation of FenreTix.Classes.DataSource.MITEBEX_ILoad<MITEBEX_ICode>

        /// <summary>
        /// Initialize the current instance using a given Code.
        /// </summary>
        public void Initialize(MITEBEX_ICode k, MITEBEX_IIdentityProfile identity)
            {
            // Requires Source to be set already, for example by an earlier Initialize or
            // SaveToDataSource call.
            if (Source == null)
                throw new MITEBEX_ServiceException(0x49a, this, "Cannot load the subsystem data, because the current Source is null");
            Initialize(k, Source, identity);
            }
        #endregion
        #region Implementation of MITEBEX_ILoad

        public void LoadData(MITEBEX_IIdentityProfile identity)
            {
            LoadData(Code, identity);
            }

        public void LoadData(MITEBEX_ICode src, MITEBEX_IIdentityProfile identity)
            {
            // Reads the node for src from Source and applies it. FromXmlNode may replace the code
            // with the one stored in the data, and unlike Initialize the requested code is not
            // reassigned afterwards.
            XmlNode n = Source.LoadData(src, identity);
            FromXmlNode(n);
            }

        public bool CanLoad
            {
            get {
                // Performs the same two checks as CanSave, including the data-save permission
                // call.
                if (Source == null) return false;
                if (!Source.CheckIfDataSaveIsAllowed(this.Code, this.Identity)) return false;
                return true;
                }
            }

        #endregion

        }
    }
