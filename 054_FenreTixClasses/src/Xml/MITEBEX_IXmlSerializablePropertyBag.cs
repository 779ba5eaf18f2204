/*
 * Builds the property-bag contracts as a chain. The two-parameter form is an XML-serializable,
 * searchable IDictionary<K,T> with change events and DataSet and array conversions. The
 * one-parameter form fixes K to string. The non-generic form fixes both K and T to string, and
 * adds substitution rules, untyped adds and native DOM conversion.
 */
using System;
using System.Xml;
using System.Data;
using System.Collections;
using System.Collections.Generic;

using FenreTix.Classes.GenericInterfaces;

using FenreTix.Classes.Text;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    //Incorpora i vecchi metodi della classe MITEBEX_InfoHashTable
    public interface MITEBEX_IXmlSerializablePropertyBag : 
        MITEBEX_IXmlSerializablePropertyBag<string>, 
        MITEBEX_IXmlSerializablePropertyBag<string, string>, 
        MITEBEX_IApplySubstitutionRules
    {
        /// <summary>
        /// Takes pairs of object, next to the typed string-pair Add inherited through the generic
        /// forms.
        /// </summary>
        void Add(IEnumerable<KeyValuePair<object, object>> info);
        System.Xml.XmlDocument ToNativeXmlDom();
        void FromNativeXmlDom(System.Xml.XmlDocument dom);
        string[] AddObjectProperties(string key, object obj);
    }
    
    public interface MITEBEX_IXmlSerializablePropertyBag<K, T> : 
        MITEBEX_IXmlSerializableDeserializable,
        MITEBEX_Initialize<MITEBEX_IXmlSerializablePropertyBag<T>>, 
        MITEBEX_IFindAsDataSetBySearchString, 
        MITEBEX_IFindAsDataSet,
        MITEBEX_IFindAsArrayBySearchString<KeyValuePair<K, T>>,
        IDictionary<K, T>

    {
        bool SafeMode{get;set;}//flag for throw exceptions or give 

        T DefaultValue{get;set;}//value to use when safeMode is enabled


        string GetInnerElementTagName();
        /// <summary>
        /// Returns a bool, whereas the IDictionary indexer setter returns nothing; the meaning of
        /// the flag is left to implementers.
        /// </summary>
        bool SetValue(K key, T value);

    
        //methods
        void Add(IEnumerable<KeyValuePair<K,T>> items);
        
        //events
        event EventHandler<MITEBEX_EventArgs<System.Collections.Generic.KeyValuePair<K,T>>> Added;
        event EventHandler<MITEBEX_EventArgs<System.Collections.Generic.KeyValuePair<K,T>>> Removed;
        /// <summary>
        /// Cleared uses the same pair-typed event args as Added and Removed.
        /// </summary>
        event EventHandler<MITEBEX_EventArgs<System.Collections.Generic.KeyValuePair<K,T>>> Cleared;
        event EventHandler<MITEBEX_EventArgs<System.Collections.Generic.KeyValuePair<K,T>>> Changed;

        /// <summary>
        /// The source bag's keys are always string, because the one-parameter form extends the
        /// &lt;string,T&gt; form; for a K other than string, they differ in type from this bag's
        /// keys.
        /// </summary>
        void Add(MITEBEX_IXmlSerializablePropertyBag<T> srcBag);

        KeyValuePair<K,T>[] ToArray();
  

        /// <summary>
        /// isDefault true marks this as the default Select method for design-time data binding.
        /// </summary>
        [System.ComponentModel.DataObjectMethod(System.ComponentModel.DataObjectMethodType.Select, true)]
        DataSet ToValuesDataSet();

        /// <summary>
        /// isDefault false: an alternative Select method to ToValuesDataSet.
        /// </summary>
        [System.ComponentModel.DataObjectMethod(System.ComponentModel.DataObjectMethodType.Select, false)]
        DataSet ToKeysDataSet();

        K[] ToKeysArray();

        bool AllowNullItems();
        bool CheckItemsValidityByReflectionInspection();
    }
}

namespace FenreTix.Classes.Xml
{
    public interface MITEBEX_IXmlSerializablePropertyBag<T> : MITEBEX_IXmlSerializablePropertyBag<string, T>
    {
    }
}
