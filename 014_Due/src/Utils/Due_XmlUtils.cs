using System.Xml;

namespace Due.Utils
{
    public static class Due_XmlUtils
    {
        /// <summary>
        /// Gets the value of the named attribute of the node, or the default when the node or the attribute is missing
        /// </summary>
        public static string GetAttributeValue(XmlNode node, string attributeName, string defaultValue)
        {
            if (node == null || node.Attributes == null)
            {
                return defaultValue;
            }

            XmlAttribute attribute = node.Attributes[attributeName];
            return attribute == null ? defaultValue : attribute.Value;
        }

        /// <summary>
        /// Gets the inner text of the first child element with the given name, or the default when there is none
        /// </summary>
        public static string GetChildText(XmlNode node, string childName, string defaultValue)
        {
            if (node == null)
            {
                return defaultValue;
            }

            XmlNode child = node[childName];
            return child == null ? defaultValue : child.InnerText;
        }
    }
}
