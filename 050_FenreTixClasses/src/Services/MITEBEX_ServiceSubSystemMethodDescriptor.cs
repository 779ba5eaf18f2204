/*
 * Extends the identifier descriptor so that a service matches only when the base identifier test
 * passes and its runtime type also has a public instance method with the configured name, selected
 * by an (object, MITEBEX_EventArgs<object>) parameter list. FindMethodInfoInType performs that
 * lookup and can also be called on its own to get the MethodInfo for invoking. MethodName is
 * written to XML after the base fields and read back after them.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Linq;
using FenreTix.Classes.Reflection;


namespace FenreTix.Classes.Services
{
    [Browsable(true)]
    [Description("The descriptor used to parametrically identify a method of a MITEBEX_ServiceSubSystem")]
    public class MITEBEX_ServiceSubSystemMethodDescriptor : MITEBEX_ServiceSubSystemIdentifierDescriptor
    {
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_ServiceSubSystemMethodDescriptor));
		
        private const string _methodNameTagName = "methodName";
        
        private string _methodName = string.Empty;



        //==============================================================================
        [Browsable(true)]
        [Description("The name of the method to find")]
        public string MethodName
        //==============================================================================
        {
        	
            get { return _methodName; }
            set { _methodName = value; }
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
                // Serializing the method name
                //--------------------------------------------------------------------------------
                SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _methodName, _methodNameTagName);
            }
            catch (Exception ex)
            {
                throw new MITEBEX_SerializationException(1099,"Unable to serialize the Service Method Descriptor",ex);
            }
        }

        //==============================================================================
        //==============================================================================
        public override void FromXmlNode(XmlNode nodo)
        //==============================================================================
        {
            if (nodo == null)
                throw new MITEBEX_ArgumentNullException(659, "nodo", "Unable to deserialize because the given xml node is null");

            // The base fields are read first; the method name is then assigned straight to the
            // field.
            try
            {
                // Calling the base class
                base.FromXmlNode(nodo);

                //--------------------------------------------------------------------------------
                // Deserializing the method name
                //--------------------------------------------------------------------------------
                _methodName = SerializationProcessor.FromParentXmlNode<string>(nodo, _methodName, _methodNameTagName);
            }
            catch (Exception ex)
            {
                throw new MITEBEX_DeserializationException(1129,"Unable to deserialize the Service Method Descriptor",ex);
            }

        }

        //===================================================================================
        public BindingFlags MethodBindingFlags
        //===================================================================================
        {
            // Only public instance methods are considered, so a static or non-public method with a
            // fitting signature is not found.
            get { return BindingFlags.Public | BindingFlags.Instance;}
        }

        //===================================================================================
        public Type[] MethodParametersTypes
        //===================================================================================
        {
            // A new array is built on every get. GetMethod picks among overloads by this
            // two-parameter list, so a method with the same name but a different number of
            // parameters is ignored.
            get { return new Type[] { typeof(object), typeof(MITEBEX_EventArgs<object>) }; }
        }
        
        //================================================================================
        protected override bool IsMatch(MITEBEX_IService s)
        //================================================================================
        {
            // The identifier test runs first. Because base.IsMatch returns false for null, s is
            // non-null from here on.
            if (base.IsMatch(s) == false) return false;
            
            MethodInfo info = FindMethodInfoInType(s.GetType());

            return info != null;
        }

        //================================================================================
        public MethodInfo FindMethodInfoInType(Type t)
        //================================================================================
        {
            if (t == null) return null;

            try
            {
                // GetMethod can throw, for example ArgumentNullException when MethodName is null
                // or AmbiguousMatchException when more than one overload fits. Both cases are
                // logged and reported as null, which makes IsMatch false.
                return t.GetMethod(MethodName, MethodBindingFlags, null, MethodParametersTypes, null);
            }
            catch (Exception ex)
            {

                _log.Error("Cannot get a method '" + MethodName + "' from type " + t.AssemblyQualifiedName, ex);
                return null;
            }
        }
    }
}
