/*
 * Reflection helpers, mostly extension methods, that test whether an instance or type derives from
 * another type, list properties including those of inherited interfaces, scan DLL folders for a
 * concrete type deriving from a base, compare constructor signatures, copy matching properties,
 * and turn enum values and members into display descriptions. The derivation checks chain
 * downward: the instance checks take the runtime type and call IsTypeDerivedFromType, which falls
 * back to matching interfaces by full name through getInterfaceFromType. The folder search runs
 * folder, then file list, then file, then assembly, and each level rewraps failures in
 * MITEBEX_ReflectionException. A description comes from the declaring assembly's resources first,
 * then a DescriptionAttribute, then the plain name, and the enum data-source methods build on
 * that.
 */
using System;
using System.Reflection;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using System.Resources;
using FenreTix.Classes.Utils;
using System.Collections;
using System.IO;
using log4net;
using System.Windows.Forms;

namespace FenreTix.Classes.Reflection
{
  /// <summary>
  /// Declared static so that its methods with a this parameter can be called as extension methods
  /// on Object, Type, Enum, MemberInfo and the other extended types.
  /// </summary>
  public static class MITEBEX_UtilsReflection
  {
    #region Reflection

    #region IsInstanceDerivedFromAtLeastOneOfTypes

    /// <summary>
    /// Returns true at the first type in the sequence that obj's runtime type matches by the rules
    /// of IsTypeDerivedFromType. A null obj, a null sequence or an empty sequence gives false.
    /// </summary>
    public static bool IsInstanceDerivedFromAtLeastOneOfTypes(this Object obj, IEnumerable<Type> types)
    {
      if (obj == null) return false;
      if (types == null) return false;
      Type tipoOggetto = obj.GetType();
      foreach (Type tipoIesimo in types)
      {
        if (IsTypeDerivedFromType(tipoOggetto, tipoIesimo)) return true;
      }
      return false;
    }

    #endregion

    #region IsInstanceDerivedFromType

    public static bool IsInstanceDerivedFromType(this Object istanza, Type tipo)
    {
      if (istanza == null) return false;
      if (tipo == null) return false;
      Type tipoIst = istanza.GetType();
      return IsTypeDerivedFromType(tipoIst, tipo);
    }

    #endregion

    #region IsTypeDerivedFromType

    /// <summary>
    /// Checks run in order: equal types, class inheritance through IsSubclassOf (false for the type
    /// itself and for interface parents), then interface implementation. The interface test
    /// compares FullName strings, so a same-named interface loaded from another copy of an assembly
    /// also counts as a match.
    /// </summary>
    public static bool IsTypeDerivedFromType(this Type tipoFiglio, Type tipoPadre)
    {
      if (tipoFiglio == null) return false;
      if (tipoPadre == null) return false;
      if (tipoFiglio == tipoPadre) return true;
      if (tipoFiglio.IsSubclassOf(tipoPadre)) return true;
      if (tipoFiglio.typeInheritsFromInterface(tipoPadre.FullName)) return true;
      return false;
    }

    #endregion

    #region IsTypeChildOfType

    public static bool typeInheritsFromInterface(this Type t, Type interfaceFullName)
    {
      if (t == null) return false;
      if (interfaceFullName == null) return false;
      return t.typeInheritsFromInterface(interfaceFullName.FullName);
    }

    /// <summary>
    /// A yes/no wrapper over getInterfaceFromType. A null t or a null or empty name yields null
    /// there, so the result is false.
    /// </summary>
    public static bool typeInheritsFromInterface(this Type t, string interfaceFullName)
    {
      Type interfaceType = getInterfaceFromType(t, interfaceFullName);
      if (interfaceType == null) return false;
      return true;
    }

    #endregion

    #region getInterfaceFromType

    /// <summary>
    /// Linear scan over every interface t implements, including those inherited from base classes
    /// and other interfaces. It compares FullName exactly and returns the first match, or null.
    /// </summary>
    public static Type getInterfaceFromType(this Type t, string interfaceFullName)
    {
      if (t == null) return null;
      if (String.IsNullOrEmpty(interfaceFullName)) return null;

      Type[] interfaces = t.GetInterfaces();
      foreach (Type ins in interfaces)
      {
        if (ins.FullName == interfaceFullName) return ins; 
      }
      return null;
    }

    #endregion

    #region GetProperties

    /// <summary>
    /// This implementation is necessary because if the type passed is an interface, it does not report
    /// the interface own properties.
    /// </summary>
    public static PropertyInfo[] GetProperties(this Type tt)
    {
      if (tt == null) throw new MITEBEX_ArgumentNullException(1204, "tt", "Cannot get the list of properties for a null type");
      if (tt.IsInterface)
      {
        Type[] interfaces = tt.GetInterfaces();
        List<Type> allInterfaces = new List<Type>();
        // The interface itself goes first, so its own declarations are kept over identical ones
        // found later in the interfaces it inherits.
        allInterfaces.Add(tt);
        allInterfaces.AddRange(interfaces);
        List<PropertyInfo> props = allInterfaces.GetInterfacesProperties();
        return props.ToArray();
      }
      else
      {
        // Written as an instance call with BindingFlags, this binds to Type.GetProperties instead
        // of recursing into this extension.
        return tt.GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.FlattenHierarchy);
      }
    }

    /// <summary>
    /// Merges the public instance properties of each type in sequence order and skips any property
    /// equal to one already kept in type, name, CanRead and CanWrite. Example: if IChild and
    /// IParent both expose a read-only string Name, only the first one seen is returned. A
    /// read-write Name in one and a read-only Name in the other are both kept. The duplicate check
    /// is a nested scan.
    /// </summary>
    public static List<PropertyInfo> GetInterfacesProperties(this IEnumerable<Type> interfaces)
    {
      List<PropertyInfo> props = new List<PropertyInfo>(); ;
      foreach (Type inter in interfaces)
      {
        PropertyInfo[] iProps = inter.GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.FlattenHierarchy);
        foreach (PropertyInfo pi in iProps)
        {
          bool properyFound = false;
          foreach (PropertyInfo current in props)
          {
            if (current.PropertyType == pi.PropertyType &&
              current.Name == pi.Name &&
              current.CanRead == pi.CanRead &&
              current.CanWrite == pi.CanWrite)
            {
              properyFound = true;
              break;
            }
          } //next prop;
          if (!properyFound) props.Add(pi);
        }
      }
      return props;
    }

    #endregion

    #region FindImplementorClassInAssemblyFolder
    /// <summary>
    /// Only the top level of the folder is searched for *.dll files. A missing folder, or any file
    /// that fails to load, ends the whole search with an exception that is wrapped again at each
    /// level it passes through.
    /// </summary>
    public static Type FindImplementorClassInAssemblyFolder(String folderName, Type baseClassType)
    {
      try
      {
        DirectoryInfo di = new DirectoryInfo(folderName);
        FileInfo[] files = di.GetFiles("*.dll");
        return FindImplementorClassInFilesList(files, baseClassType);
      }
      catch (Exception exc)
      {
        throw new MITEBEX_ReflectionException("Unable to find a implementor implementor in the given folder name: " + folderName, exc);
      }
    }

    /// <summary>
    /// Returns the match from the first file, in array order, that has one. Returns null when no
    /// file matches or the array is empty.
    /// </summary>
    public static Type FindImplementorClassInFilesList(FileInfo[] files, Type baseClassType)
    {
      try
      {
        foreach (FileInfo fi in files)
        {
          Type trovato = FindImplementorClassInFile(fi, baseClassType);
          if (trovato != null) return trovato;
        }
        return null;
      }
      catch (Exception exc)
      {
        throw new MITEBEX_ReflectionException("Unable to find a implementor implementor in the given files list", exc);
      }
    }

    public static Type FindImplementorClassInFile(this FileInfo fi, Type baseClassType)
    {
      return FindImplementorClassInFile(fi.FullName, baseClassType);
    }

    public static Type FindImplementorClassInFile(String fileName, Type baseClassType)
    {
      try
      {
        // LoadFrom throws for files that are not .NET assemblies, which ends the search through
        // the catch below.
        Assembly appoAss = Assembly.LoadFrom(fileName);
        return FindImplementorClassInAssembly(appoAss, baseClassType);
      }
      catch (Exception exc)
      {
        throw new MITEBEX_ReflectionException("Unable to find a implementor implementor in the give file: " + fileName, exc);
      }
    }

    public static Type FindImplementorClassInAssembly(Assembly appoAss, Type baseClassType)
    {
      try
      {
        // GetTypes throws if any type in the assembly cannot be loaded, and that also ends in the
        // wrapped exception. Abstract types, and so all interfaces, are skipped. baseClassType
        // itself is returned if it is concrete and declared here, because IsTypeDerivedFromType
        // accepts equal types.
        Type[] asTypes = appoAss.GetTypes();
        foreach (Type appoType in asTypes)
        {
          if (!appoType.IsAbstract && appoType.IsTypeDerivedFromType(baseClassType)) return appoType;
        }
        return null;
      }
      catch (Exception exc)
      {
        throw new MITEBEX_ReflectionException("Unable to find a implementor implementor in the given Assembly: " + appoAss.FullName, exc);
      }
    }

    #endregion

    #region Type ConstructorInfo

    /// <summary>
    /// Find all the identical constructors between the two given type (overload method).
    /// </summary>
    /// <param name="t1">The first type reference</param>
    /// <param name="t2">The second type reference to compare with t1</param>
    /// <returns>A generic list of KeyValuePair containing for each identical constructor between t1 and t2, the reference
    /// to t1 constructor in the Key and the reference to t2 constructor in the Value property of the KeyValuePair.
    /// If no identical constructor was found </returns>
    /// <exception cref="MITEBEX_ArgumentNullException">Thrown if at least one of the given type references is null</exception>
    public static List<KeyValuePair<ConstructorInfo, ConstructorInfo>> FindIdenticalConstructors(Type t1, Type t2)
    {
      // The default flags cover public instance constructors only, so static and non-public
      // constructors are not compared.
      return FindIdenticalConstructors(t1, t2, BindingFlags.Public | BindingFlags.Instance);
    }

    /// <summary>
    /// Find all the identical constructors between the two given type.
    /// </summary>
    /// <param name="t1">The first type reference</param>
    /// <param name="t2">The second type reference to compare with t1</param>
    /// <param name="bf">The BindingFlags to use when searching constructors</param>
    /// <returns>A generic list of KeyValuePair containing for each identical constructor between t1 and t2, the reference
    /// to t1 constructor in the Key and the reference to t2 constructor in the Value property of the KeyValuePair.
    /// If no identical constructor was found </returns>
    /// <exception cref="MITEBEX_ArgumentNullException">Thrown if at least one of the given type references is null</exception>
    public static List<KeyValuePair<ConstructorInfo, ConstructorInfo>> FindIdenticalConstructors(Type t1, Type t2, BindingFlags bf)
    {
      if (t1 == null) throw new MITEBEX_ArgumentNullException(0x2EB, "t1", "Unable to compare constructors of null type references");
      if (t2 == null) throw new MITEBEX_ArgumentNullException(0x2EC, "t2", "Unable to compare constructors of null type references");

      List<KeyValuePair<ConstructorInfo, ConstructorInfo>> identicalConstructors = new List<KeyValuePair<ConstructorInfo, ConstructorInfo>>();

      ConstructorInfo[] t1Constructors = t1.GetConstructors(bf);
      ConstructorInfo[] t2Constructors = t2.GetConstructors(bf);

      // Each t1 constructor is compared with each t2 constructor, and a pair matches when the
      // parameter types agree position by position; parameter names are ignored. Example: t1(int,
      // string) checked against t2(int, string) and t2(string, int) gives one pair. Two
      // parameterless constructors always pair, because the inner loop runs zero times and
      // identical stays true.
      foreach (ConstructorInfo ci1 in t1Constructors)
      {
        foreach (ConstructorInfo ci2 in t2Constructors)
        {
          ParameterInfo[] t1Params = ci1.GetParameters();
          ParameterInfo[] t2Params = ci2.GetParameters();
          if (t1Params.Length == t2Params.Length)
          {
            //ok, they may be the one
            bool identical = true;
            for (int cpCounter = 0; cpCounter < t1Params.Length; cpCounter++)
            {
              ParameterInfo t1CurrentParam = t1Params[cpCounter];
              ParameterInfo t2CurrentParam = t2Params[cpCounter];
              Type t1ParamType = t1CurrentParam.ParameterType;
              Type t2ParamType = t2CurrentParam.ParameterType;

              if (!t1ParamType.Equals(t2ParamType))
              {
                //not identical constructor(different types in the same sequence)
                identical = false;
                break;
              }
            } //next param loop;
            if (identical)
            {
              KeyValuePair<ConstructorInfo, ConstructorInfo> appKeyVal = new KeyValuePair<ConstructorInfo, ConstructorInfo>(ci1, ci2);
              identicalConstructors.Add(appKeyVal);
            }
          }
        } //next t2cons loop ;
      } // next t1cons

      return identicalConstructors;
    }

    public static bool TypesHasIdenticalConstructors(Type t1, Type t2)
    {
      return TypesHasIdenticalConstructors(t1, t2, BindingFlags.Public | BindingFlags.Instance);
    }

    public static bool TypesHasIdenticalConstructors(Type t1, Type t2, BindingFlags bf)
    {
      // Null types throw from FindIdenticalConstructors, so false means both types are non-null
      // and share no constructor signature under bf.
      List<KeyValuePair<ConstructorInfo, ConstructorInfo>> analisiCos = MITEBEX_UtilsReflection.FindIdenticalConstructors(t1, t2, bf);
      if (analisiCos.Count > 0) return true;
      else return false;
    }
    #endregion

    #region Descrizioni

    /// <summary>
    /// Flag combinations, and values with no named member, stringify to text such as "A, B" or "5",
    /// which matches no field, so for them the plain ToString text is returned.
    /// </summary>
    public static String GetDescription(this Enum value)
    {
      FieldInfo fi = value.GetEnumField();
      if (fi == null) return value.ToString();
      return fi.GetDescription();
    }

    public static FieldInfo GetEnumField(this Enum value)
    {
      return value.GetType().GetField(value.ToString());
    }

    /// <summary>
    /// Builds the base name of the assembly's embedded resources, for example MyLib.Resources for
    /// an assembly whose simple name is MyLib.
    /// </summary>
    public static string GetResourcesRoot(this Assembly asm)
    {
      if (asm == null) return null;
      return asm.GetName().Name + ".Resources";
    }

    /// <summary>
    /// Shared logger, used only to record resource-lookup failures in GetDescription(MemberInfo).
    /// </summary>
    private static ILog _log = LogManager.GetLogger(typeof(MITEBEX_UtilsReflection));

    /// <summary>
    /// Tries to find a resource first with key = DeclaringTypeName_CurrentMemberName then,
    /// if resource not fund, tries to find a DescriptionAttribute on the Member.
    /// </summary>
    public static string GetDescription(this MemberInfo fi)
    {
      // The key joins the declaring type's simple name and the member name, for example Color_Red
      // for member Red of a type Color. A new ResourceManager is built on each call. A missing
      // resource set, or a member with no declaring type, throws here; the exception is logged as
      // a warning and the attribute lookup below still runs.
      try
      {
        Assembly a = fi.DeclaringType.Assembly;
        ResourceManager rm = new ResourceManager(GetResourcesRoot(a), a);
        String keyName = String.Format("{0}_{1}", fi.DeclaringType.Name, fi.Name);
        String attributeDescription = rm.GetString(keyName);
        // Only a null string falls through to the attribute; an empty resource value is returned
        // as it is.
        if (attributeDescription != null) return attributeDescription;
      }
      catch (Exception exc)
      {
        _log.Warn(exc);
        //resource not found or call error (for instance the member is not in a declared class because is an Entity Class element)
        //leave the description blank, runs the attribute code;
      }
      DescriptionAttribute descAttr = fi.GetAttribute<DescriptionAttribute>();
      if (descAttr != null) return descAttr.Description;
      else return fi.Name;
    }

    /// <summary>
    /// Parameters get no resource lookup, only the DescriptionAttribute or else the parameter name.
    /// </summary>
    public static string GetDescription(this ParameterInfo fi)
    {
      DescriptionAttribute descAttr = fi.GetAttribute<DescriptionAttribute>();
      if (descAttr != null) return descAttr.Description;
      else return fi.Name;
    }

    #endregion

    /// <summary>
    /// Inherited attributes are not searched because inherit is false. When several T attributes
    /// are present, the first in the returned array is used.
    /// </summary>
    public static T GetAttribute<T>(this ParameterInfo fi) where T : Attribute
    {
      T[] attrs = (T[])fi.GetCustomAttributes(typeof(T),false);
      if (attrs.Length > 0) return attrs[0];
      else return null;
    }

    public static T GetAttribute<T>(this MemberInfo fi) where T : Attribute
    {
      T[] attrs = (T[])fi.GetCustomAttributes(typeof(T),false);
      if (attrs.Length > 0) return attrs[0];
      else return null;
    }

    public static T[] GetAttributes<T>(this MemberInfo fi) where T : Attribute
    {
      return (T[])fi.GetCustomAttributes(typeof(T), false);
    }

    #region CopyPropertiesTo

    /// <summary>
    /// Copies from each readable source property into each writable destination property with the
    /// same name and exactly the same type. A derived or convertible type does not count as a
    /// match, and such pairs are skipped without error.
    /// </summary>
    public static void CopyPropertiesTo(this Object src, Object dst)
    {
      if (src == null) throw new MITEBEX_ArgumentNullException(50353567333L, "src", "Cannot copy properties from a null source");
      if (dst == null) throw new MITEBEX_ArgumentNullException(93245853421L, "dst", "Cannot copy properties to a null source");
      // Called explicitly as a static method because src.GetType().GetProperties() would bind to
      // Type's own parameterless method and not to this extension.
      PropertyInfo[] props1 = MITEBEX_UtilsReflection.GetProperties(src.GetType());
      PropertyInfo[] props2 = MITEBEX_UtilsReflection.GetProperties(dst.GetType());
      //find matching properties
      foreach (PropertyInfo p1 in props1)
      {
        foreach (PropertyInfo p2 in props2)
        {
          if (p1.Name == p2.Name &&
            p1.PropertyType == p2.PropertyType &&
            p1.CanRead &&
            p2.CanWrite)
          {
            p2.SetValue(dst, p1.GetValue(src, null), null);
          }
        }
      } //next p1;
    }

    #endregion


    /// <summary>
    /// Walks the inner-exception chain recursively, one message per line. Example: an exception "A"
    /// wrapping "B" yields "A", NewLine, "B". For types that override Message, such as
    /// MITEBEX_ArgumentNullException, the error code header is part of each line.
    /// </summary>
    public static string Describe(this Exception exc)
    {
      if (exc == null) return String.Empty;

      String s = exc.Message;
      if (exc.InnerException != null)
      {
        s += Environment.NewLine + exc.InnerException.Describe();
      }
      return s;
    }

    /// <summary>
    /// The new() constraint admits enums, so the BaseType check rejects classes and other value
    /// types at run time. The index is the value's position in the description-sorted list from
    /// GetEnumDataSource, not its numeric value. Example: A described "Zeta" and B described
    /// "Alpha" sort as Alpha, Zeta, so A gives 1. Returns -1 when no name equals the string
    /// SafeCastToString produces, which includes members dropped for a duplicate description.
    /// </summary>
    public static Int32 GetEnumValueIndex<T>(T value) where T : new()
    {
      Type tt = typeof(T);
      if (tt.BaseType != typeof(Enum))
      {
        throw new ArgumentException("Type T must inherit from System.Enum.");
      }

      SortedList<String, String> sl = GetEnumDataSource<T>();

      int counter = 0;
      foreach (KeyValuePair<String, String> kvp in sl)
      {
        if (value.SafeCastToString() == kvp.Value) return counter;
        counter++;
      }
      return -1;
    }

    /// <summary>
    /// Maps each member's description to its name, sorted by description. When two members share a
    /// description, only the first in Enum.GetNames order is kept. Each name is parsed back to a
    /// value so that GetDescription can look up its resource and attribute.
    /// </summary>
    public static SortedList<String, String> GetEnumDataSource<T>() where T : new()
    {
      Type tt = typeof(T);
      if (tt.BaseType != typeof(Enum))
      {
        throw new ArgumentException("Type T must inherit from System.Enum.");
      }
      SortedList<String, String> sl = new SortedList<String, String>();
      String[] names = Enum.GetNames(tt);
      for (int counterNames = 0; counterNames < names.Length; counterNames++)
      {
        String realName = names[counterNames];
        String descriptionName = ((Enum)Enum.Parse(tt, names[counterNames])).GetDescription();
        if (!sl.ContainsKey(descriptionName)) sl.Add(descriptionName, realName);
      }
      return sl;
    }

    #endregion
  }
}
