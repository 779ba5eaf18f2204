/*
 * Groups reflection-based helpers. They enumerate an enum's values, convert loosely typed values
 * into a target type, pad version strings to four parts, read field attributes, locate assemblies
 * from their code base, copy same-named properties between objects, and render exceptions and
 * object graphs as text. ExecuteConvert and GetReflectionDescription rely on
 * Due_StringUtils.ToString for null-tolerant text. The description walk recurses through public
 * properties down to a caller-chosen depth, and the two native imports back
 * GetEntryAssemblyModuleName.
 */
#region External Libraries
using System;
using System.Data;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Data.SqlClient;
using System.Text;
using Due.Data;
#endregion

namespace Due.Utils
{
    /// <summary>
    /// Helper component for all Reflection operations.
    /// </summary>
    public static class Due_ReflectionUtils
    {
        /// <summary>
        /// Four-part zero version text, equal to the default Version(0, 0, 0, 0) that the
        /// one-argument To4Version supplies.
        /// </summary>
        public const string NO_VERSION = "0.0.0.0";
        
        static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(Due_ReflectionUtils));

        /// <summary>
        /// Native import from the library named in the attribute; with IntPtr.Zero it returns the
        /// handle of the module that created the current process, which is how
        /// GetEntryAssemblyModuleName calls it.
        /// </summary>
        [DllImport("CoreDll.dll", SetLastError = true)]
        public static extern IntPtr GetModuleHandle(IntPtr ModuleName);

        /// <summary>
        /// Copies the module's file path into the buffer, up to cch characters, and returns 0 on
        /// failure, which GetEntryAssemblyModuleName tests.
        /// </summary>
        [DllImport("CoreDll.dll", SetLastError = true)]
        public static extern int GetModuleFileName(IntPtr hModule, StringBuilder ModuleName, int cch);

        /// <summary>
        /// Extract all possible public enumerable values for a single enumeration type
        /// </summary>
        /// <param name="enumType">The enumeration type to extract values. The type must be an Enum implementation!!</param>
        /// <returns>An array containing the value wrapper for each enumeration value</returns>
        public static Enum[] GetEnumValues(System.Type enumType)
        {
            // Compares the immediate base type with System.Enum, so any enum type passes and
            // anything else throws ArgumentException. Only public static fields are read; for an
            // enum these are its named members, so the array holds each name's value, including
            // names that share a value.
            if (enumType.BaseType == System.Type.GetType("System.Enum"))
            {
                //get the public fields
                FieldInfo[] fis = enumType.GetFields(BindingFlags.Static | BindingFlags.Public);
                //create an array to store the resutls
                Enum[] values = new Enum[fis.Length];
                //loop through the fields
                for (int i = 0; i < fis.Length; i++)
                {
                    //get the value from the field
                    values[i] = (Enum)fis[i].GetValue(null);
                }
                //return the results
                return values;
            }
            else
            {
                //it wasn't an enum
                throw new ArgumentException("enumType parameter is not an System.Enum");
            }
        }

        public static T ExecuteConvert<T>(object sourceValue, T defaultValue) 
        {
            // Delegates to the object overload with typeof(T) and casts the result. Whatever comes
            // back, whether defaultValue or an unconverted source, must therefore already be a T
            // or the cast throws.
            return (T)Due_ReflectionUtils.ExecuteConvert(sourceValue, defaultValue, typeof(T));
        }

        /// <summary>
        /// Tries the conversions in a fixed order: a null source returns defaultValue, bool,
        /// TimeSpan and enum targets get their own text parsing, remaining IConvertible sources go
        /// through Convert.ChangeType, and any other source is returned unchanged.
        /// </summary>
        public static object ExecuteConvert(object sourceValue, object defaultValue, System.Type destinationType)
        {
            if (sourceValue == null)
                return defaultValue;

            // Accepts "1", "true" and "vero" as true and "0", "false" and "falso" as false, with
            // the words compared after lower-casing. Any other value falls through to
            // Convert.ChangeType, so the text "yes" throws FormatException while the int 5
            // converts to true.
            if (destinationType == typeof(bool))
            {
                if (sourceValue.ToString() == "1" ||
                    sourceValue.ToString().ToLower() == "true" ||
                    sourceValue.ToString().ToLower() == "vero")
                {
                    return (true);
                }
                else if (sourceValue.ToString() == "0" ||
                    sourceValue.ToString().ToLower() == "false" ||
                    sourceValue.ToString().ToLower() == "falso")
                {
                    return (false);
                }
            }

            if (destinationType == typeof(TimeSpan))
            {
                string tsStr = Due_StringUtils.ToString(sourceValue, string.Empty);
                // TimeSpan.Parse throws on malformed text; for example, "01:30:00" becomes 1 hour
                // 30 minutes.
                TimeSpan result = TimeSpan.Parse(tsStr);
                return (result);
            }

            if (destinationType.IsEnum)
            {
                string enumStr = Due_StringUtils.ToString(sourceValue, string.Empty);
                // ignoreCase is false, so the text must match a member name's exact casing, or be
                // a numeric value string, or Enum.Parse throws.
                object enumResult=Enum.Parse(destinationType, enumStr, false);
                return (enumResult);
            }
            
            if (sourceValue is IConvertible)
                return Convert.ChangeType(sourceValue, destinationType, null);

            return (sourceValue);
        }

        public static string GetEntryAssemblyModuleName()
        {
            // The native call writes the process module's file name into a 255-character buffer,
            // and a zero return from GetModuleFileName discards that buffer.
            StringBuilder name = null;
            IntPtr moduleHandle = GetModuleHandle(IntPtr.Zero);
            if (moduleHandle != IntPtr.Zero)
            {
                name = new StringBuilder(255);
                if (GetModuleFileName(moduleHandle, name, name.Capacity) == 0)
                {
                    name = null;
                }
            }

            return name.ToString();
        }

        /// <summary>
        /// Adds the dot only when both parts have content: (typeof(string), "Trim") gives
        /// "System.String.Trim" and (null, "Trim") gives "Trim".
        /// </summary>
        public static string GetMethodName(Type t, string methodName)
        {
            string result=string.Empty;

            if (t != null)
                result += t.FullName;
            
            if (Due_StringUtils.HasContent(result) && Due_StringUtils.HasContent(methodName))
                result += ".";

            result += methodName;

            return (result);
        }
        public static Version To4Version(string version)
        {
            return To4Version(version, new Version(0, 0, 0, 0));
        }
        public static Version To4Version(string version, Version defaultVersion)
        {
            if (!Due_StringUtils.HasContent(version))
            {
                return (defaultVersion);
            }

            int matches = 0;
            foreach (char c in version)
            {
                if (c == '.')
                {
                    matches++;
                }
            }

            switch (matches)
            {
                case 0:
                    return (new Version(version + ".0.0.0"));

                case 1:
                    return (new Version(version + ".0.0"));

                case 2:
                    return (new Version(version + ".0"));

                case 3:
                    return (new Version(version));

                default:
                    return (defaultVersion);
            }
        }

        public static FieldInfo GetEnumField(Enum value)
        {
            // Looks up the public field named by the value's ToString text. A combined flag value
            // ("A, B") or an undefined number ("42") matches no field, so the result is null.
            FieldInfo fi = value.GetType().GetField(value.ToString());

            return fi;
        }

        public static T GetAttribute<T>(FieldInfo fi) where T : Attribute
        {
            // Uses a non-inherited lookup and returns the first element of the returned array, or
            // null when the attribute is not applied.
            T[] atts = (T[])fi.GetCustomAttributes(typeof(T), false);

            if (atts.Length > 0)
            {
                return atts[0];
            }
            return null;
        }

        public static T[] GetAttributes<T>(FieldInfo fi) where T : Attribute
        {
            T[] atts = (T[])fi.GetCustomAttributes(typeof(T), false);

            return atts;
        }

        public static FileInfo GetExecutingAssemblyLocation()
        {
            // The FileInfo is built from the assembly's CodeBase text, which Assembly reports in
            // URI form rather than as a plain path.
            return new FileInfo(Assembly.GetExecutingAssembly().GetName().CodeBase);
        }

        public static Assembly LoadReferencedAssemblyResources(Assembly primaryAssembly, string assemblyName)
        {
            // Loads assemblyName from the directory of primaryAssembly, as resolved by
            // GetAssemblyDirectoryFullName.
            return Assembly.LoadFrom(Path.Combine(GetAssemblyDirectoryFullName(primaryAssembly), assemblyName));
        }

        public static string GetAssemblyDirectoryFullName(Assembly primaryAssembly)
        {
            return new FileInfo(primaryAssembly.GetName().CodeBase).Directory.FullName;
        }

        /// <summary>
        /// Copies properties with identical names but different types from source instance to destination instance.
        /// Shallow copy: aggregated objects are assigned and not deep-copied
        /// </summary>
        /// <param name="src"></param>
        /// <param name="dst"></param>
        /// <returns></returns>
        public static void CopyProperties(object src, object dst)
        {
            CopyProperties(src, dst, false);
        }
        /// <summary>
        /// Copies properties with identical names but different types from source instance to destination instance.
        /// Optional deep copy of properties that are neither Value Types nor String.
        /// </summary>
        /// <param name="src"></param>
        /// <param name="dst"></param>
        /// <param name="deepCopy">If true, properties are recursively copied as new instance</param>
        /// <returns></returns>
        public static void CopyProperties(object src, object dst, bool deepCopy)
        {
            if (src == null)
            {
                throw new ArgumentNullException("src", "Cannot copy properties from a null source");
            }

            if (dst == null)
            {
                throw new ArgumentNullException("dst", "Cannot copy properties to a null destination");
            }

            PropertyInfo[] srcProps = src.GetType().GetProperties();
            foreach (PropertyInfo pInfo in srcProps)
            {
                // Get Corrisponding Property Info
                PropertyInfo dstInfo = dst.GetType().GetProperty(pInfo.Name);
                if (dstInfo != null)
                {
                    // Get Value
                    object val = pInfo.GetValue(src, null);
                    if (val is IConvertible)
                    {
                        if (dstInfo.CanWrite)
                        {
                            // Nullable targets are unwrapped first: an int 5 copied to an int?
                            // property is converted to int and stored as 5, and a string "12"
                            // copied to a decimal property is parsed with the current culture.
                            object convertedVal = System.Convert.ChangeType(val, Nullable.GetUnderlyingType(dstInfo.PropertyType) ?? dstInfo.PropertyType, null);
                            dstInfo.SetValue(dst, convertedVal, null);
                        }
                    }
                    else if (val is Guid)
                    {
                        object convertedVal = System.Convert.ChangeType(val, dstInfo.PropertyType, null);
                        if (dstInfo.CanWrite)
                        {
                            dstInfo.SetValue(dst, convertedVal, null);
                        }
                    }
                    else if (deepCopy && val != null)
                    {
                        // Recursive copy
                        object dstPropertyValue = dstInfo.GetValue(dst, null);
                        if (dstPropertyValue != null)
                        {
                            // The recursion fills the destination's existing object and never
                            // creates one, so a null destination member stays null.
                            Due_ReflectionUtils.CopyProperties(val, dstPropertyValue, deepCopy);
                        }
                    }
                }
            }
        }

        public static Version GetVersion(int major, int minor, int build, int revision)
        {
            return new Version(major, minor, build, revision);
        }
        public static Assembly GetApplicationAssembly()
        {
            // GetCallingAssembly names the assembly of the method that called this one; the
            // executing-assembly branch and the throw are reached only if these calls return null.
            if (Assembly.GetCallingAssembly() != null)
                return Assembly.GetCallingAssembly();

            if (Assembly.GetExecutingAssembly() != null)
                return Assembly.GetExecutingAssembly();

            throw new InvalidOperationException("Unable to get the application assembly");
        }

        public static string GetReadableMessage(Exception exc)
        {
            // A null exception gives an empty string; both the SqlException branch and the general
            // path return the exception's Message.
            if (exc == null)
                return (string.Empty);

            if (exc is SqlException)
            {
                // Per implementare la logica del CONNECT o DROP
                return (((SqlException)exc).Message);
            }

            return (exc.Message);
        }
        /// <summary>
        /// Starts from the exception's ToString, prefixed by its message for a SqlException. When
        /// there is an inner exception, it appends a block framed by rows of plus signs, opened by
        /// a heading line with the inner type's name and holding that exception's own extended
        /// description. The recursion therefore covers the whole inner chain.
        /// </summary>
        public static string GetExtendedDescription(Exception exc)
        {
            if (exc == null)
                return (null);

            string s = string.Empty;

            if (exc is SqlException)
            {
                // Per implementare la logica del CONNECT o DROP
                s += GetReadableMessage(exc) + Due_StringUtils.ReturnNewLine;
            }

            s += exc.ToString();

            if (exc.InnerException != null)
            {
                s += Due_StringUtils.ReturnNewLine + "++++++++++++++++++++++++++++++++++++++++++++++++++++++++++";
                s += Due_StringUtils.ReturnNewLine + "Eccezione interna di tipo " + exc.InnerException.GetType().Name + ":";
                s += GetExtendedDescription(exc.InnerException);
                s += Due_StringUtils.ReturnNewLine + "++++++++++++++++++++++++++++++++++++++++++++++++++++++++++";
            }

            return s;
        }

        /// <summary>
        /// Uses a recursion limit of 1, which lists o's own properties and renders any nested
        /// object property through its ToString without expanding it.
        /// </summary>
        public static string GetReflectionDescription(Object o, bool makeHumanReadable, string lineHeader, string lineFooter)
        {
            return GetReflectionDescription(o, makeHumanReadable, lineHeader, lineFooter, 1, 0);
        }

        public static string GetReflectionDescription(Object o, bool makeHumanReadable, string lineHeader, string lineFooter, int recursionMaxDepth)
        {
            return GetReflectionDescription(o, makeHumanReadable, lineHeader, lineFooter, recursionMaxDepth, 0);
        }
        
        /// <summary>
        /// Scalars (null, enums, quoted strings, primitives, DateTime and TimeSpan) return their
        /// text directly. Any other object emits one entry per public property: lineHeader, the
        /// name (split into words when makeHumanReadable is set), "=" or " = ", the value, then
        /// lineFooter. A value is expanded in braces only while recursionMaxDepth &gt; depth. With
        /// a limit of 2, the root and its direct child objects are expanded and grandchildren fall
        /// back to ToString.
        /// </summary>
        private static string GetReflectionDescription(Object o, bool makeHumanReadable, string lineHeader, string lineFooter, int recursionMaxDepth, int depth)
        {
            if (o == null)
                return (string.Empty);

            if (o.GetType().IsEnum)
                return Due_StringUtils.ToString(o, string.Empty);

            if (o.GetType() == typeof(System.String))
                return "\"" + o + "\"";

            if (o.GetType().IsPrimitive || o.GetType() == typeof(DateTime) || o.GetType() == typeof(TimeSpan))
                return Due_StringUtils.ToString(o, string.Empty);

            // Depth counts object levels: the root reaches 1 here, and each recursive call
            // receives this value and increments it again for itself.
            depth++;
            
            StringBuilder sb = new StringBuilder();

            PropertyInfo[] propInfos = o.GetType().GetProperties();

            foreach (PropertyInfo propInfo in propInfos)
            {
                sb.Append(lineHeader);

                if (makeHumanReadable)
                {
                    sb.Append(Due_StringUtils.FromCamelCasingToPhrase(propInfo.Name));
                    sb.Append(" = ");
                }
                else
                {
                    sb.Append(propInfo.Name);
                    sb.Append("=");
                }

                try
                {
                    // A getter exception, including the one thrown by an indexed property read
                    // without arguments, turns this one entry into "[INSPECTION FAILED]" instead
                    // of aborting the whole description.
                    object propValue = propInfo.GetValue(o, null);

                    if (propValue is Enum)
                        sb.Append(Due_StringUtils.ToString(propValue, string.Empty));
                    else if (propValue is System.String)
                        sb.Append("\"" + propValue + "\"");
                    else if (propValue != null && propValue.GetType().IsPrimitive)
                        sb.Append(Due_StringUtils.ToString(propValue, string.Empty));
                    else if (recursionMaxDepth > depth)
                    {
                        sb.Append("{");
                        sb.Append(lineFooter);
                        // A null property value reaching this branch yields empty braces, because
                        // the null check at the top returns an empty string.
                        sb.Append(GetReflectionDescription(propValue, makeHumanReadable, lineHeader, lineFooter, recursionMaxDepth, depth));
                        sb.Append(lineFooter);
                        sb.Append("}");
                    }
                    else
                        sb.Append(Due_StringUtils.ToString(propValue, string.Empty));
                }
                catch (Exception exc)
                {
                    _log.Info("GetReflectionDescription: Property inspection failed for " + propInfo.Name, exc);

                    sb.Append("[INSPECTION FAILED]");
                }

                sb.Append(lineFooter);
            }

            return sb.ToString();
        }
    }

}
