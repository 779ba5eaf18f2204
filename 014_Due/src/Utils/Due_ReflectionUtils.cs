using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Reflection;
using System.ComponentModel;
using System.IO;
using System.Data.SqlClient;
using log4net;
using System.ComponentModel.Composition;

namespace Due.Utils
{
    /// <summary>
    /// Extension methods class to support enums
    /// </summary>
    public static class Due_ReflectionUtils
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_ReflectionUtils));

        public const string NO_VERSION = "0.0.0.0";

        /// <summary>
        /// This static method returns all the possible value to typologies
        /// </summary>
        /// <param name="enumType"></param>
        /// <returns></returns>
        public static Enum[] GetEnumValues(Type enumType)
        {
            if (enumType.BaseType == Type.GetType("System.Enum"))
            {
                FieldInfo[] f = enumType.GetFields(BindingFlags.Public | BindingFlags.Static);
                Enum[] r = new Enum[f.Length];

                for (int i = 0; i < f.Length; i++)
                {
                    r[i] = (Enum)f[i].GetValue(null);
                }

                return r;
            }
            else
            {
                throw new ArgumentException("enumType parameter is not an System.Enum");
            }
        }

        /// <summary>
        /// Convert the specified object
        /// </summary>
        /// <typeparam name="T">Type of object to convert to</typeparam>
        /// <param name="sourceValue">Source value</param>
        /// <param name="defaultValue">Default value if source value is null</param>
        /// <returns></returns>
        public static T ExecuteConvert<T>(object sourceValue, T defaultValue)
        {
            return (T)ExecuteConvert(sourceValue, defaultValue, typeof(T));
        }

        /// <summary>
        /// Convert the specified object
        /// </summary>
        /// <param name="sourceValue">Source value</param>
        /// <param name="defaultValue">Default value if source value is null</param>
        /// <param name="destinationType">Type of object to cast it to</param>
        /// <returns></returns>
        public static object ExecuteConvert(object sourceValue, object defaultValue, Type destinationType)
        {
            if (sourceValue == null)
            {
                return defaultValue;
            }
            else
            {
                if (destinationType == typeof(bool))
                {
                    if (sourceValue.ToString() == "1"
                        || sourceValue.ToString().ToLower() == "true"
                        || sourceValue.ToString().ToLower() == "vero")
                    {
                        return true;
                    }
                    else if (sourceValue.ToString() == "0"
                        || sourceValue.ToString().ToLower() == "false"
                        || sourceValue.ToString().ToLower() == "falso")
                    {
                        return false;
                    }
                }

                if (destinationType == typeof(TimeSpan))
                {
                    string s = sourceValue.ToString(string.Empty);
                    TimeSpan ts = TimeSpan.Parse(s);
                    return ts;
                }

                if (destinationType.IsEnum)
                {
                    string s = sourceValue.ToString(string.Empty);
                    return Enum.Parse(destinationType, s);
                }

                if (sourceValue is IConvertible)
                {
                    return Convert.ChangeType(sourceValue, destinationType);
                }
            }

            return sourceValue;
        }


        /// <summary>
        /// Parses assembly qualified names in the format "{TypeName}, {AssemblyName}, Version={Version}, Culture={Culture}, PublicKeyToken={PublicKeyToken}"
        /// </summary>
        /// <param name="assemblyQualifiedName"></param>
        /// <param name="typeName"></param>
        /// <param name="assemblyName"></param>
        /// <param name="version"></param>
        /// <param name="culture"></param>
        /// <param name="token"></param>
        public static void ParseAssemblyQualifiedName(string assemblyQualifiedName, out string typeName, out string assemblyName, out string version, out string culture, out string token)
        {
            typeName = null;
            assemblyName = null;
            version = null;
            culture = null;
            token = null;

            if (!assemblyQualifiedName.HasContent()) { return; }

            List<string> tokens = assemblyQualifiedName.Split(new char[] { ',' }).Select(x => x.Trim()).ToList();

            if (tokens == null || tokens.Count == 0) { return; }

            if (tokens.Count > 0) { typeName = tokens[0]; }
            if (tokens.Count > 1) { assemblyName = tokens[1]; }
            version = tokens.Where(p => p.Replace(" ", string.Empty).StartsWith("Version=")).FirstOrDefault();
            if (version != null) { version = version.Replace("Version=", string.Empty); }
            culture = tokens.Where(p => p.Replace(" ", string.Empty).StartsWith("Culture=")).FirstOrDefault();
            if (culture != null) { culture = culture.Replace("Culture=", string.Empty); }
            token = tokens.Where(p => p.Replace(" ", string.Empty).StartsWith("PublicKeyToken=")).FirstOrDefault();
            if (token != null) { token = token.Replace("PublicKeyToken=", string.Empty); }
        }

        /// <summary>
        /// Calls the System.Type.GetType API consider the specified parameters
        /// </summary>
        /// <param name="assemblyQualifiedName"></param>
        /// <param name="considerAssemblyName"></param>
        /// <param name="considerVersion"></param>
        /// <param name="considerCulture"></param>
        /// <param name="considerToken"></param>
        /// <param name="throwOnError"></param>
        /// <returns></returns>
        public static Type GetType(string assemblyQualifiedName, bool considerAssemblyName, bool considerVersion, bool considerCulture, bool considerToken, bool throwOnError)
        {
            string a = GetAssemblyQualifiedName(assemblyQualifiedName, considerAssemblyName, considerVersion, considerCulture, considerToken);
            return System.Type.GetType(a, throwOnError);
        }

        /// <summary>
        /// Get the assembly qualified name from an assembly qualified name, limiting to the parts selected
        /// </summary>
        /// <param name="assemblyQualifiedName"></param>
        /// <param name="considerAssemblyName"></param>
        /// <param name="considerVersion"></param>
        /// <param name="considerCulture"></param>
        /// <param name="considerToken"></param>
        /// <returns></returns>
        public static string GetAssemblyQualifiedName(string assemblyQualifiedName, bool considerAssemblyName, bool considerVersion, bool considerCulture, bool considerToken)
        {
            string typeName;
            string assemblyName;
            string version;
            string culture;
            string token;

            ParseAssemblyQualifiedName(assemblyQualifiedName, out typeName, out assemblyName, out version, out culture, out token);

            return GetAssemblyQualifiedName(typeName, considerAssemblyName, assemblyName, considerVersion, version, considerCulture, culture, considerToken, token);
        }

        /// <summary>
        /// Get the assembly qualified name from its parts, limiting to the parts selected
        /// </summary>
        /// <param name="typeName"></param>
        /// <param name="assemblyName"></param>
        /// <param name="version"></param>
        /// <param name="culture"></param>
        /// <param name="token"></param>
        /// <param name="considerAssemblyName"></param>
        /// <param name="considerVersion"></param>
        /// <param name="considerCulture"></param>
        /// <param name="considerToken"></param>
        /// <returns></returns>
        public static string GetAssemblyQualifiedName(string typeName, bool considerAssemblyName, string assemblyName, bool considerVersion, string version, bool considerCulture, string culture, bool considerToken, string token)
        {
            string r = typeName;
            if (considerAssemblyName && assemblyName.HasContent()) { r += ", " + assemblyName; }
            if (considerVersion && version.HasContent()) { r += ", " + "Version=" + version; }
            if (considerCulture && culture.HasContent()) { r += ", " + "Culture=" + culture; }
            if (considerToken && token.HasContent()) { r += ", " + "PublicKeyToken=" + token; }
            return r;
        }

        /// <summary>
        /// Get the name of the method with the namespace
        /// </summary>
        /// <param name="t"></param>
        /// <param name="methodName"></param>
        /// <returns></returns>
        public static string GetMethodName(Type t, string methodName)
        {
            string r = string.Empty;

            if (t != null)
            {
                r += t.FullName;
            }

            if (r.HasContent() && methodName.HasContent())
            {
                r += ".";
            }

            r += methodName;

            return r;
        }

        /// <summary>
        /// Get version 4 for the version contained in the string
        /// </summary>
        /// <param name="version"></param>
        /// <returns></returns>
        public static Version To4Version(string version)
        {
            return To4Version(version, new Version(0, 0, 0, 0));
        }

        /// <summary>
        /// Get version 4 for the version contained in the string
        /// </summary>
        /// <param name="version"></param>
        /// <param name="defaultVersion"></param>
        /// <returns></returns>
        public static Version To4Version(string version, Version defaultVersion)
        {
            if (!version.HasContent())
            {
                return defaultVersion;
            }
            else
            {
                int dotsCount = 0;
                foreach (char ch in version)
                {
                    if (ch == '.')
                    {
                        dotsCount++;
                    }
                }

                switch (dotsCount)
                {
                    case 0:
                        return new Version(version + ".0.0.0");
                    case 1:
                        return new Version(version + ".0.0");
                    case 2:
                        return new Version(version + ".0");
                    case 3:
                        return new Version(version);
                    default:
                        return defaultVersion;
                }
            }
        }

        /// <summary>
        /// Tries to get field information about an enumeration item
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static FieldInfo GetEnumField(Enum value)
        {
            return value.GetType().GetField(value.ToString());
        }

        /// <summary>
        /// Return the description of an enum field
        /// </summary>
        /// <param name="value">Enum value</param>
        /// <returns>Description string</returns>
        public static string GetDescription(Enum value)
        {
            FieldInfo fi = GetEnumField(value);
            if (fi == null) return value.ToString();
            return GetDescription(fi);
        }

        /// <summary>
        /// Return the description of an enum via its reflection information
        /// </summary>
        /// <param name="fi">Field information of the enum value</param>
        /// <returns>Returns the related description, or the field name if none is specified</returns>
        public static string GetDescription(FieldInfo fi)
        {
            DescriptionAttribute attr = GetAttribute<DescriptionAttribute>(fi);

            if (attr != null)
            {
                return attr.Description;
            }
            else
            {
                return fi.Name;
            }
        }

        /// <summary>
        /// Get an attribute from a field information
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="fi"></param>
        /// <returns></returns>
        public static T GetAttribute<T>(FieldInfo fi) where T : Attribute
        {
            T[] arr = (T[])fi.GetCustomAttributes(typeof(T), false);
            if (arr.Length > 0)
            {
                return arr[0];
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Get the attributes from a field information
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="fi"></param>
        /// <returns></returns>
        public static T[] GetAttributes<T>(FieldInfo fi) where T : Attribute
        {
            return (T[])fi.GetCustomAttributes(typeof(T), false);
        }

        /// <summary>
        /// Get the file information of the current assembly location
        /// </summary>
        /// <returns></returns>
        public static FileInfo GetExecutingAssemblyLocation()
        {
            return new FileInfo(Assembly.GetExecutingAssembly().Location);
        }

        /// <summary>
        /// Load an assembly resource that must me placed in the same directory of the parametized assembly
        /// </summary>
        /// <param name="primaryAssembly"></param>
        /// <param name="assemblyName"></param>
        /// <returns></returns>
        public static Assembly LoadReferencedAssemblyResources(Assembly primaryAssembly, string assemblyName)
        {
            return System.Reflection.Assembly.LoadFile(System.IO.Path.Combine(GetAssemblyDirectoryFullName(primaryAssembly), assemblyName));
        }

        /// <summary>
        /// Get the full name of the folder containing the primary assembly
        /// </summary>
        /// <param name="primaryAssembly"></param>
        /// <returns></returns>
        public static string GetAssemblyDirectoryFullName(Assembly primaryAssembly)
        {
            return new FileInfo(primaryAssembly.Location).Directory.FullName;
        }

        /// <summary>
        /// Copy all the public properties from one instance to the same properties of another one
        /// </summary>
        /// <param name="src"></param>
        /// <param name="dst"></param>
        public static void CopyProperties(object src, object dst)
        {
            CopyProperties(src, dst, false);
        }

        /// <summary>
        /// Copy all the public properties from one instance to the same properties of another one
        /// </summary>
        /// <param name="src"></param>
        /// <param name="dst"></param>
        /// <param name="deepCopy"></param>
        public static void CopyProperties(object src, object dst, bool deepCopy)
        {
            if (src == null) { throw new ArgumentNullException("src", "Cannot copy properties from a null source"); }
            if (dst == null) { throw new ArgumentNullException("dst", "Cannot copy properties to a null destination"); }

            foreach (PropertyInfo srcProperty in src.GetType().GetProperties())
            {
                PropertyInfo dstProperty = dst.GetType().GetProperty(srcProperty.Name);

                if (dstProperty != null) // Se esiste una proprietà con lo stesso nome nell'oggetto di destinazione
                {
                    object value = srcProperty.GetValue(src, null); // Ottengo il valore corrente della proprietà dell'oggetto sorgente

                    if (value is byte[]) // Il valore della proprietà è un array di byte
                    {
                        // Copio i byte in nuova istanza dell'array

                        byte[] source = (byte[])value;

                        byte[] copyValue = null;

                        if (value == null)
                        {
                            copyValue = null;
                        }
                        else
                        {
                            long len = source.Length;
                            copyValue = new byte[source.Length];
                            Array.Copy(source, copyValue, len);
                        }

                        if (dstProperty.CanWrite) // Se la proprietà di destinazione accetta una scrittura
                        {
                            // Imposto il valore della proprietà nell'oggetto di destinazione
                            dstProperty.SetValue(dst, copyValue, null);
                        }
                    }
                    else if (value is IConvertible)
                    {
                        Type dstPropertyType = Nullable.GetUnderlyingType(dstProperty.PropertyType) ?? dstProperty.PropertyType;

                        if (dstProperty.CanWrite) // Se la proprietà di destinazione accetta una scrittura
                        {
                            object copyValue = value == null ? null : Convert.ChangeType(value, dstPropertyType);

                            // Imposto il valore della proprietà nell'oggetto di destinazione
                            dstProperty.SetValue(dst, copyValue, null);
                        }
                    }
                    else if (value is Guid)
                    {
                        Guid? copyValue = value != null ? new Guid(value.ToString()) : new Guid?();

                        if (dstProperty.CanWrite) // Se la proprietà di destinazione accetta una scrittura
                        {
                            // Imposto il valore della proprietà nell'oggetto di destinazione
                            dstProperty.SetValue(dst, copyValue, null);
                        }
                    }
                    else if (deepCopy && value != null) // Il valore della proprietà corrente è un sotto-oggetto, ma è richiesta copia profonda
                    {
                        // Ottengo la relativa proprietà del'oggetto di destinazione

                        object subDst = dstProperty.GetValue(dst, null);
                        if (subDst != null)
                        {
                            // Eseguo una copia tra il sotto-oggetto sorgente e quello di destinazione

                            CopyProperties(value, subDst, deepCopy);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Build a version from its parts
        /// </summary>
        /// <param name="major"></param>
        /// <param name="minor"></param>
        /// <param name="build"></param>
        /// <param name="revision"></param>
        /// <returns></returns>
        public static Version GetVersion(int major, int minor, int build, int revision)
        {
            return new Version(major, minor, build, revision);
        }

        /// <summary>
        /// Get the application assembly instance
        /// </summary>
        /// <returns></returns>
        public static Assembly GetApplicationAssembly()
        {
            if (Assembly.GetEntryAssembly() != null)
            {
                return Assembly.GetEntryAssembly();
            }
            else if (Assembly.GetCallingAssembly() != null)
            {
                return Assembly.GetCallingAssembly();
            }
            else if (Assembly.GetExecutingAssembly() != null)
            {
                return Assembly.GetExecutingAssembly();
            }
            else
            {
                throw new InvalidOperationException("Unable to get the application assembly");
            }
        }

        /// <summary>
        /// Get a human readable exception message
        /// </summary>
        /// <param name="exc"></param>
        /// <returns></returns>
        public static string GetReadableMessage(this Exception exc)
        {
            if (exc == null)
            {
                return String.Empty;
            }
            else if (exc is SqlException)
            {
                return (exc as SqlException).Message;
            }
            else
            {
                // Messaggio base
                return exc.Message;
            }
        }

        /// <summary>
        /// Get a full description of an exception
        /// </summary>
        /// <param name="exc"></param>
        /// <returns></returns>
        public static string GetExtendedDescription(this Exception exc)
        {
            if (exc == null)
            {
                return null;
            }

            // Messaggio in formato human readable
            string result = String.Empty;
            
            if (exc is SqlException)
            {
                result += exc.GetReadableMessage() + Due_StringUtils.ReturnNewLine;
            }

            // Messaggio base

            result += exc.ToString();

            if (exc is ReflectionTypeLoadException)
            {
                ReflectionTypeLoadException exc1 = exc as ReflectionTypeLoadException;

                if (exc1 != null && exc1.LoaderExceptions != null)
                {
                    result += Due_StringUtils.ReturnNewLine + "--------------------------------------------";
                    result += Due_StringUtils.ReturnNewLine + "Approfondimenti per " + typeof(ReflectionTypeLoadException).Name + ":";
                    foreach (var l in exc1.LoaderExceptions)
                    {
                        result += Due_StringUtils.ReturnNewLine + "> LoaderExceptions: " + Due_StringUtils.ReturnNewLine + (l.ToString() + Due_StringUtils.ReturnNewLine);
                    }
                    result += Due_StringUtils.ReturnNewLine + "--------------------------------------------";
                }
            }

            if (exc is CompositionException)
            {
                CompositionException exc2 = exc as CompositionException;

                if (exc2 != null && exc2.Errors != null)
                {
                    result += Due_StringUtils.ReturnNewLine + "--------------------------------------------";
                    result += Due_StringUtils.ReturnNewLine + "Approfondimenti per " + typeof(CompositionException).Name + ":";
                    foreach (var l in exc2.Errors)
                    {
                        result += Due_StringUtils.ReturnNewLine + "> CompositionError: ";
                        if (l.Element != null)
                        {
                            result += Due_StringUtils.ReturnNewLine + "- Element = " + l.Element;
                        }
                        if (l.Description.HasContent())
                        {
                            result += Due_StringUtils.ReturnNewLine + "- Description = " + l.Description;
                        }
                        if (l.Exception != null)
                        {
                            result += Due_StringUtils.ReturnNewLine + "- Exception = " + l.Exception.GetExtendedDescription();
                        }
                        result += Due_StringUtils.ReturnNewLine;
                    }
                    result += Due_StringUtils.ReturnNewLine + "--------------------------------------------";
                }
            }

            // Eccezioni innestate
            if (exc.InnerException != null)
            {
                result += Due_StringUtils.ReturnNewLine + "++++++++++++++++++++++++++++++++++++++++++++++++++++++++++";
                result += Due_StringUtils.ReturnNewLine + "Eccezione interna di tipo " + exc.InnerException.GetType().Name + ":";
                result += exc.InnerException.GetExtendedDescription();
                result += Due_StringUtils.ReturnNewLine + "++++++++++++++++++++++++++++++++++++++++++++++++++++++++++";
            }

            return result;
        }

        /// <summary>
        /// Get the value of each public property, one per line, to print the contents of the specified object
        /// </summary>
        /// <param name="o"></param>
        /// <param name="makeHumanReadable"></param>
        /// <param name="lineHeader"></param>
        /// <param name="lineFooter"></param>
        /// <returns></returns>
        public static string GetReflectionDescription(object o, bool makeHumanReadable, string lineHeader, string lineFooter)
        {
            return GetReflectionDescription(o, makeHumanReadable, lineHeader, lineFooter, 1, 0);
        }

        /// <summary>
        /// Get the value of each public property, one per line, to print the contents of the specified object
        /// </summary>
        /// <param name="o"></param>
        /// <param name="makeHumanReadable"></param>
        /// <param name="lineHeader"></param>
        /// <param name="lineFooter"></param>
        /// <param name="recursionMaxDepth"></param>
        /// <returns></returns>
        public static string GetReflectionDescription(object o, bool makeHumanReadable, string lineHeader, string lineFooter, int recursionMaxDepth)
        {
            return GetReflectionDescription(o, makeHumanReadable, lineHeader, lineFooter, recursionMaxDepth, 0);
        }

        /// <summary>
        /// Get the value of each public property, one per line, to print the contents of the specified object
        /// </summary>
        /// <param name="o"></param>
        /// <param name="makeHumanReadable"></param>
        /// <param name="lineHeader"></param>
        /// <param name="lineFooter"></param>
        /// <returns></returns>
        private static string GetReflectionDescription(object o, bool makeHumanReadable, string lineHeader, string lineFooter, int recursionMaxDepth, int depth)
        {
            if (o == null) { return String.Empty; }

            if (o.GetType().IsEnum) { return o.ToString(string.Empty); }

            if (o.GetType() == typeof(string)) { return "\"" + o + "\""; }
            if (o.GetType().IsPrimitive) { return o.ToString(string.Empty); }

            if (o.GetType() == typeof(DateTime)) { return o.ToString(string.Empty); }
            if (o.GetType() == typeof(TimeSpan)) { return o.ToString(string.Empty); }

            depth++;
            StringBuilder sb = new StringBuilder();
            foreach (PropertyInfo p in o.GetType().GetProperties())
            {
                sb.Append(lineHeader);
                if (makeHumanReadable)
                {
                    sb.Append(p.Name.FromCamelCasingToPhrase());
                    sb.Append(" = ");
                }
                else
                {
                    sb.Append(p.Name);
                    sb.Append("=");
                }
                try
                {
                    object value = p.GetValue(o, null);

                    if (value is Enum) { sb.Append(value.ToString(string.Empty)); }

                    else if (value is string) { sb.Append("\"" + value + "\""); }
                    else if (value != null && value.GetType().IsPrimitive) { sb.Append(value.ToString(string.Empty)); }

                    else if (recursionMaxDepth > depth)
                    {
                        sb.Append("{");
                        sb.Append(lineFooter);
                        sb.Append(GetReflectionDescription(value, makeHumanReadable, lineHeader, lineFooter, recursionMaxDepth, depth));
                        sb.Append(lineFooter);
                        sb.Append("}");
                    }
                    else
                    {
                        sb.Append(value.ToString(string.Empty));
                    }
                }
                catch (Exception ex)
                {
                    _log.Info("GetReflectionDescription: Property inspection failed for " + p.Name, ex);
                    sb.Append("[INSPECTION FAILED]");
                }
                sb.Append(lineFooter);
            }
            return sb.ToString();
        }

        /// <summary>
        /// Sets the current version of the application the last executed version
        /// </summary>
        /// <param name="a"></param>
        /// <returns></returns>
        public static Version SetLastExecutedVersion(Assembly a)
        {
            if (a == null) { throw new ArgumentNullException("Cannot set the last executed version for a null assembly"); }

            Version v = a.GetName().Version;
            List<Version> executedVersions = GetExecutedVersionsHistory(a);
            if (executedVersions == null) { executedVersions = new List<Version>(); }
            bool changedVersions = false;
            if (executedVersions.Count > 0)
            {
                if (executedVersions[executedVersions.Count - 1] != v)
                {
                    executedVersions.Add(v);
                    changedVersions = true;
                }
            }
            else
            {
                executedVersions.Add(v);
                changedVersions = true;
            }

            if (changedVersions) // Si salva la nuova situazione
            {
                StringBuilder sbVersions = new StringBuilder();
                foreach (Version ev in executedVersions)
                {
                    sbVersions.AppendLine(ev.ToString());
                }
                string path = GetVersionsHistoryFilePath(a);
                System.IO.File.WriteAllText(path, sbVersions.ToString());
            }

            return v;
        }

        /// <summary>
        /// Checks if the current version is the last executed version
        /// </summary>
        /// <param name="a"></param>
        /// <returns></returns>
        public static bool IsLastExecutedVersion(Assembly a)
        {
            if (a == null) { throw new ArgumentNullException("Cannot check the last executed version for a null assembly"); }

            List<Version> executedVersions = GetExecutedVersionsHistory(a);

            if (executedVersions == null || executedVersions.Count == 0) { return false; }

            return executedVersions[executedVersions.Count - 1] == a.GetName().Version;
        }

        /// <summary>
        /// Gets the last executed version for an application assembly
        /// </summary>
        /// <param name="a"></param>
        /// <returns></returns>
        public static Version GetLastExecutedVersion(Assembly a)
        {
            if (a == null) { throw new ArgumentNullException("Cannot get the last executed version for a null assembly"); }

            List<Version> executedVersions = GetExecutedVersionsHistory(a);

            if (executedVersions == null || executedVersions.Count == 0) { return null; }

            return executedVersions[executedVersions.Count - 1];
        }

        /// <summary>
        /// Gets the history of the executed versions for an application assembly
        /// </summary>
        /// <param name="a"></param>
        /// <returns></returns>
        public static List<Version> GetExecutedVersionsHistory(Assembly a)
        {
            if (a == null) { throw new ArgumentNullException("Cannot get the list of executed versions for a null assembly"); }

            List<Version> result = new List<Version>();

            string path = GetVersionsHistoryFilePath(a);

            if (!System.IO.File.Exists(path)) // Il file non esiste
            {
                return result;
            }

            string body = System.IO.File.ReadAllText(path);
            string[] lines = body.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);

            foreach (string line in lines)
            {
                result.Add(new Version(line));
            }

            return result;
        }

        /// <summary>
        /// Gets the path of the executed versions history file for an application assembly
        /// </summary>
        /// <param name="a"></param>
        /// <returns></returns>
        public static string GetVersionsHistoryFilePath(Assembly a)
        {
            if (a == null)
            {
                throw new ArgumentNullException
                    (
                        "Cannot get the list of executed versions file name " +
                        "for a null assembly"
                    );
            }

            return a.Location + ".VersionsHistory.txt";
        }
    }
}
