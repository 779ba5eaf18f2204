// Stand-in for the PrestaSharp shop client library: maps its entities to and from the shop web service's XML.
// Each public field or property becomes an element of the same name, in declaration order; a list of localized
// texts becomes <language id="..">text</language> items, a list of other entities becomes items named after
// their class; a null member is left out, and an empty element reads as null.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using PrestaSharp.Entities.AuxEntities;

namespace PrestaSharp
{
    internal static class XmlMapper
    {
        private static IEnumerable<MemberInfo> Members(Type type)
        {
            return type.GetMembers(BindingFlags.Public | BindingFlags.Instance)
                .Where(m => m is FieldInfo || (m is PropertyInfo && ((PropertyInfo)m).CanRead && ((PropertyInfo)m).CanWrite && ((PropertyInfo)m).GetIndexParameters().Length == 0))
                .Where(m => !m.IsDefined(typeof(System.Xml.Serialization.XmlIgnoreAttribute), false))
                .OrderBy(m => m.MetadataToken);
        }

        private static Type MemberType(MemberInfo m)
        {
            return m is FieldInfo ? ((FieldInfo)m).FieldType : ((PropertyInfo)m).PropertyType;
        }

        private static object GetValue(MemberInfo m, object o)
        {
            return m is FieldInfo ? ((FieldInfo)m).GetValue(o) : ((PropertyInfo)m).GetValue(o, null);
        }

        private static void SetValue(MemberInfo m, object o, object value)
        {
            if (m is FieldInfo) ((FieldInfo)m).SetValue(o, value); else ((PropertyInfo)m).SetValue(o, value, null);
        }

        private static bool IsSimple(Type t)
        {
            t = Nullable.GetUnderlyingType(t) ?? t;
            return t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(decimal) || t == typeof(DateTime);
        }

        public static XElement Write(object entity, string elementName)
        {
            var element = new XElement(elementName);
            foreach (var m in Members(entity.GetType()))
            {
                var type = MemberType(m);
                var value = GetValue(m, entity);
                if (value == null)
                    continue;
                else if (IsSimple(type))
                    element.Add(new XElement(m.Name, ToText(value)));
                else if (value is IList)
                {
                    var list = new XElement(m.Name);
                    foreach (var item in (IList)value)
                    {
                        if (item is language)
                        {
                            var lang = (language)item;
                            list.Add(new XElement("language", new XAttribute("id", lang.id), new XCData(lang.Value ?? string.Empty)));
                        }
                        else
                            list.Add(Write(item, item.GetType().Name));
                    }
                    element.Add(list);
                }
                else
                    element.Add(Write(value, m.Name));
            }
            return element;
        }

        public static object Read(XElement element, Type type)
        {
            var entity = Activator.CreateInstance(type);
            foreach (var m in Members(type))
            {
                var child = element.Element(m.Name);
                var memberType = MemberType(m);
                if (child == null)
                {
                    // a list the service leaves out is an empty list
                    if (typeof(IList).IsAssignableFrom(memberType) && GetValue(m, entity) == null)
                        SetValue(m, entity, Activator.CreateInstance(memberType));
                    continue;
                }
                if (IsSimple(memberType))
                    SetValue(m, entity, FromText(child.Value, memberType));
                else if (typeof(IList).IsAssignableFrom(memberType))
                {
                    var itemType = memberType.GetGenericArguments()[0];
                    var list = (IList)Activator.CreateInstance(memberType);
                    foreach (var item in child.Elements())
                    {
                        if (itemType == typeof(language))
                            list.Add(new language(long.Parse((string)item.Attribute("id"), CultureInfo.InvariantCulture), item.Value));
                        else
                            list.Add(Read(item, itemType));
                    }
                    SetValue(m, entity, list);
                }
                else
                    SetValue(m, entity, Read(child, memberType));
            }
            return entity;
        }

        private static string ToText(object value)
        {
            if (value == null) return string.Empty;
            if (value is bool) return (bool)value ? "1" : "0";
            if (value is DateTime) return ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            if (value is Enum) return Convert.ToInt32(value).ToString(CultureInfo.InvariantCulture);
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        private static object FromText(string text, Type type)
        {
            var underlying = Nullable.GetUnderlyingType(type);
            if (string.IsNullOrEmpty(text))
                return type == typeof(string) ? text : (underlying != null || !type.IsValueType ? null : Activator.CreateInstance(type));
            var t = underlying ?? type;
            if (t == typeof(string)) return text;
            if (t == typeof(bool)) return text == "1" || text.Equals("true", StringComparison.OrdinalIgnoreCase);
            if (t == typeof(DateTime))
            {
                DateTime d;
                return DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out d) ? d : (underlying != null ? (object)null : DateTime.MinValue);
            }
            if (t.IsEnum) return Enum.ToObject(t, int.Parse(text, CultureInfo.InvariantCulture));
            try
            {
                return Convert.ChangeType(text, t, CultureInfo.InvariantCulture);
            }
            catch (FormatException)
            {
                return underlying != null ? null : Activator.CreateInstance(t);
            }
        }
    }
}
