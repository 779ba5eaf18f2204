/*
 * Describes a plugin as a code string paired with an assembly-qualified type name. It is written
 * to XML as "key" and "assemblyQualifiedName" child elements and read back from them. A descriptor
 * is valid when both strings are non-empty. ==, Equals and GetHashCode all work on those two
 * strings, so two separate instances with the same values count as the same plugin.
 */
using System;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Plugins
{
  public sealed class MITEBEX_PluginDescriptor : MITEBEX_XmlSerializableDeserializable, MITEBEX_IHasCodeString, MITEBEX_IValid
  {
    private const string _codeStringTagName = "key";
    private const string _assemblyQualifiedNameTagName = "assemblyQualifiedName";

    private string _codeString = string.Empty;
    private string _assemblyQualifiedName = string.Empty;

    public MITEBEX_PluginDescriptor()
    {
    }

    /// <summary>
    /// 
    /// </summary>
    /// <param name="k"></param>
    /// <param name="aqn"></param>
    public MITEBEX_PluginDescriptor( string k, string aqn )
    {
      // Neither argument is checked; a null or empty value just makes IsValid return false.
      _codeString = k;
      _assemblyQualifiedName = aqn;
    }

    /// <summary>
    /// Returns the standard rappresentation of this object as a serialized XmlNode
    /// </summary>
    /// <param name="parentNode"></param>
    public override void SerializeIntoXmlNode( XmlNode parentNode )
    {
      // Base content is written before the two string elements.
      base.SerializeIntoXmlNode( parentNode );

      SerializationProcessor.SerializeIntoXmlNode_String( parentNode, _codeString, _codeStringTagName );
      SerializationProcessor.SerializeIntoXmlNode_String( parentNode, _assemblyQualifiedName, _assemblyQualifiedNameTagName );
    }

    /// <summary>
    /// Gets the object out of its standard rappresentation as an XmlNode
    /// </summary>
    /// <param name="nodo"></param>
    public override void FromXmlNode( XmlNode nodo )
    {
      // A null node throws with code 751 before any field is changed.
      if( nodo == null )
        throw new MITEBEX_ArgumentNullException( 751, "nodo", "Unable to deserialize because the given xml node is null" );

      _codeString = SerializationProcessor.FromParentXmlNode( nodo, string.Empty, _codeStringTagName );
      _assemblyQualifiedName = SerializationProcessor.FromParentXmlNode( nodo, _assemblyQualifiedName, _assemblyQualifiedNameTagName );
    }

    public string CodeString
    {
      get
      {
        return _codeString;
      }
      set
      {
        _codeString = value;
      }
    }

    /// <summary>
    /// No setter; after construction only FromXmlNode can change this value.
    /// </summary>
    public string AssemblyQualifiedName
    {
      get
      {
        return _assemblyQualifiedName;
      }
    }

    public bool IsValid
    {
        get
        {
            // Both values are needed. For example, a descriptor with a key but an empty type name
            // is not valid.
            return !string.IsNullOrEmpty( CodeString ) && !string.IsNullOrEmpty( AssemblyQualifiedName );            
        }
    }

    public static bool operator!=(MITEBEX_PluginDescriptor l1, MITEBEX_PluginDescriptor l2)
    {
        return !(l1 == l2);
    }

    public static bool operator ==(MITEBEX_PluginDescriptor l1, MITEBEX_PluginDescriptor l2)
    {
      // The reference check makes two nulls, or the same instance, equal. If only one side is null
      // the result is false. Otherwise both strings are compared ordinally and case-sensitively,
      // so "A" and "a" are different keys.
      if( Object.ReferenceEquals( l1, l2 ) )
        return true;
      
      if( Object.ReferenceEquals( l1, null ) || Object.ReferenceEquals( l2, null ) )
        return false;
      
      return ( l1.CodeString == l2.CodeString && l1.AssemblyQualifiedName == l2.AssemblyQualifiedName );
    }

    public override bool Equals(object obj)
    {
        if( obj == null )
            return false;

        // The class is sealed, so a successful cast always yields exactly this type, and the same
        // two fields decide equality as in ==.
        MITEBEX_PluginDescriptor l = ( obj as MITEBEX_PluginDescriptor );

        if( l == null )
            return false;

        return ( CodeString == l.CodeString && AssemblyQualifiedName == l.AssemblyQualifiedName );
    }

    public override int GetHashCode()
    {          
        // Hashes the two strings joined together. Equal descriptors therefore always get the same
        // hash, though ("ab","c") and ("a","bc") get the same hash as well.
        return MITEBEX_Utils.SafeCastToString(CodeString + AssemblyQualifiedName).GetHashCode( );
    }
  }
}
