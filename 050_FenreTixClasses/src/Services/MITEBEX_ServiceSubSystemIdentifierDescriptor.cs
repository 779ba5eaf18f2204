/*
 * Describes how to recognise a service: a string identifier plus a kind that says how to compare
 * it, either as the exact runtime type name, as a type the service may derive from, or as the
 * service's code value. Match hands out IsMatch as a predicate that a tree search such as
 * MITEBEX_ServiceFinder calls on each service it visits. Both fields round-trip through XML via
 * SerializationProcessor. For the assignable kind the resolved Type is cached, and the
 * ServiceIdentifier setter clears that cache so a changed string is resolved again. Subclasses
 * narrow matching by overriding IsMatch.
 */
using System;
using System.ComponentModel;
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Reflection;


namespace FenreTix.Classes.Services
{
    [Browsable(true)]
    [Description("The descriptor used to parametrically identify a MITEBEX_ServiceSubSystem")]
    public class MITEBEX_ServiceSubSystemIdentifierDescriptor : MITEBEX_XmlSerializableDeserializable
    {
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_ServiceSubSystemIdentifierDescriptor));

        private const string _serviceIdentifierTagName = "serviceIdentifier";
        private const string _serviceIdentifierTypeTagName = "serviceIdentifierType";

        private string							_serviceIdentifier = string.Empty;
        /// <summary>
        /// A descriptor whose kind is never set compares by type assignability.
        /// </summary>
        private MITEBEX_ServiceSubSystemIdentifierType	_serviceIdentifierType = MITEBEX_ServiceSubSystemIdentifierType.AssignableClassAssemblyQualifiedName;
		
		/// <summary>
		/// Holds Type.GetType(ServiceIdentifier) once an assignable-type match has resolved it;
		/// null means it is not resolved yet.
		/// </summary>
		private Type							_lazyServiceIdentifierAsClassType;

        //==============================================================================
        [Browsable(false)]
        [Description("Gets the predicate to use")]
        public Predicate<MITEBEX_IService> Match
        //==============================================================================
        {
            get
            {
                // The delegate is bound to this instance's virtual IsMatch, so subclass overrides
                // take part. Later changes to ServiceIdentifier or ServiceIdentifierType also
                // affect a delegate that was taken earlier.
                return IsMatch;
            }
        }

        //==============================================================================
        ///<summary>
        ///Gets or Sets the service Identifier to search
        ///
        ///</summary>
        [Description("The identifier of the class of the service subsystem to search. The meaning of this String is described by ServiceIdentifierType")]
        [Browsable(true)]
        public string ServiceIdentifier
        //==============================================================================
        {
            get
            {
                return _serviceIdentifier;
            }
            set
            {
                _serviceIdentifier = value;
				// Clearing the cache makes the next assignable-type match resolve the new string
				// instead of reusing the old Type.
				_lazyServiceIdentifierAsClassType = null;
            }

        }


        //==============================================================================
        ///<summary>
        ///Gets or Sets the serviceIdentifier   to search
        ///
        ///</summary>
        [Description("The type of the ServiceIdentifier of the service subsystem to search.")]
        [Browsable(true)]
        public MITEBEX_ServiceSubSystemIdentifierType ServiceIdentifierType
        //==============================================================================
        {
            get
            {
                return _serviceIdentifierType;
            }
            set
            {
                // Changing the kind leaves the cached Type in place; before it is used, it is
                // still checked against ServiceIdentifier.
                _serviceIdentifierType = value;
            }
        }

        //==============================================================================
        //==============================================================================
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        //==============================================================================
        {
            try
            {
                // Calling the base class
                base.SerializeIntoXmlNode(parentNode);
                
                //--------------------------------------------------------------------------------
                // Serializing the service identifier as a string regardless of the way it is used
                //--------------------------------------------------------------------------------
                SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _serviceIdentifier, _serviceIdentifierTagName);
                
                //--------------------------------------------------------------------------------
                // Serializing the service identifier type 
                //--------------------------------------------------------------------------------
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _serviceIdentifierType, _serviceIdentifierTypeTagName);                
            }
            catch (Exception ex)
            {
                // Any failure, from the base call or from either write, is rethrown as a
                // serialization exception with the original as its inner exception.
                throw new MITEBEX_SerializationException(1098,"Unable to serialize the Service Identifier Descriptor",ex);
            }
        }


        //==============================================================================
        //==============================================================================
        public override void FromXmlNode(XmlNode nodo)
        //==============================================================================
        {
            if (nodo == null)
                throw new MITEBEX_ArgumentNullException(657, "nodo", "Unable to deserialize because the given xml node is null");

            // Values are assigned through the properties rather than the fields, so reading
            // ServiceIdentifier from XML also clears the cached Type.
            try
            {
                //--------------------------------------------------------------------------------
                // Deserializing the service identifier as a string regardless of the way it is used
                //--------------------------------------------------------------------------------
                ServiceIdentifier = SerializationProcessor.FromParentXmlNode<string>(nodo, _serviceIdentifier, _serviceIdentifierTagName);
                
                //--------------------------------------------------------------------------------
                // Deserializing the service identifier type 
                //--------------------------------------------------------------------------------
                ServiceIdentifierType = SerializationProcessor.FromParentXmlNode<MITEBEX_ServiceSubSystemIdentifierType>(nodo, _serviceIdentifierType, _serviceIdentifierTypeTagName);               
            }
            catch (Exception ex)
            {
                // Any read failure is wrapped in a deserialization exception with the original as
                // its inner exception.
                throw new MITEBEX_DeserializationException(1128,"Unable to deserialize the Service  Identifier Descriptor",ex);
            }

        }
        //================================================================================
        protected virtual bool IsMatch(MITEBEX_IService s)
        //================================================================================
        {
            // A null service never matches.
            if (s == null) 
                return false;

            try
            {
                // ClassAssemblyQualifiedName needs exact string equality with the runtime type's
                // name, so an instance of a subclass does not match.
                // AssignableClassAssemblyQualifiedName also accepts derived types. Any kind not
                // listed falls through to false.
                switch (ServiceIdentifierType)
                {
                    case MITEBEX_ServiceSubSystemIdentifierType.ClassAssemblyQualifiedName:
                        if (ServiceIdentifier == s.GetType().AssemblyQualifiedName)
                            return true;
						break; 
                    case MITEBEX_ServiceSubSystemIdentifierType.AssignableClassAssemblyQualifiedName:
                        // The cache is reused only when its AssemblyQualifiedName equals
                        // ServiceIdentifier exactly. If the identifier is written in a shorter
                        // form, for example without the assembly part, the names differ and
                        // Type.GetType runs on every call.
                        if (_lazyServiceIdentifierAsClassType == null || _lazyServiceIdentifierAsClassType.AssemblyQualifiedName != ServiceIdentifier)
                        	_lazyServiceIdentifierAsClassType = Type.GetType(ServiceIdentifier);
                        
						// An unresolvable name throws here, but the catch below logs it and
						// returns false, so the search only sees a non-match.
						if(_lazyServiceIdentifierAsClassType == null)
							throw new MITEBEX_InvalidOperationException(658,"Unable to resolve the AssemblyQualifiedName " + ServiceIdentifier);

                        if(MITEBEX_UtilsReflection.IsInstanceDerivedFromType(s , _lazyServiceIdentifierAsClassType))
                            return true;
						break;
                    // The comparison is case-sensitive ordinal string equality with the service's
                    // Code.Value; a service whose Code is null never matches.
                    case MITEBEX_ServiceSubSystemIdentifierType.CodeValue:
                        if (s.Code != null && s.Code.Value == ServiceIdentifier)
                            return true;
						break;					
                }

                return false;
            }
            catch (Exception ex)
            {
                // Every exception, resolution failures included, is logged and turned into false,
                // so a predicate call does not throw to the search that called it.
                _log.Error("Error trying to check the match for the subsystem " + s, ex);
                return false;
            }
            
        }
    }
}
