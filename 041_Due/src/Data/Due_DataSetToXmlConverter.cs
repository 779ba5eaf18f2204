/*
 * Wraps a DataSet into one XML document whose root "soapMethod" element holds three children in
 * this order: a "schema" element wrapping the DataSet's XSD, the DataSet's data XML, and a
 * "metaData" element with copies of caller-supplied nodes. Each part is first built as its own
 * XmlDocument by a protected virtual method and then deep-copied into the result with ImportNode
 * before appending, because a node owned by another document cannot be appended directly.
 * Subclasses can override any of these steps to change the root or one section.
 * ToXmlDocumentString serializes the result of the two-argument build to a string.
 */
using System.Data;
using System.Xml;

namespace Due.Data
{
    /// <summary>
    /// Adattatore da un dataset ad una stringa Xml
    /// </summary>
    public class Due_DataSetToXmlConverter
    {
        /// <summary>
        /// Adatta il Dataset ad una stringa Xml
        /// </summary>
        /// <param name="ds"></param>
        /// <param name="metaDataNodes"> </param>
        /// <returns></returns>
        public string ToXmlDocumentString(DataSet ds, XmlNode[] metaDataNodes)
        {
            // OuterXml includes the "soapMethod" root element itself, not only its children.
            return ToXmlDocument(ds, metaDataNodes).OuterXml;
        }

        /// <summary>
        /// Same build as the two-argument overload with no metadata, so the result always ends with
        /// an empty "metaData" element.
        /// </summary>
        public XmlDocument ToXmlDocument(DataSet ds)
        {
            XmlDocument retXmlDoc = GetRetXmlDocument();

            XmlDocument dsSchemaDoc = GetDataSetSchemaXmlDocument(ds);
            // ImportNode with deep=true copies the whole schema subtree into retXmlDoc; appending
            // the node from dsSchemaDoc directly would throw because it belongs to a different
            // document.
            XmlNode dsSchemaNode = retXmlDoc.ImportNode(dsSchemaDoc.DocumentElement, true);
            retXmlDoc.DocumentElement.AppendChild(dsSchemaNode);

            XmlDocument dsDoc = GetDataSetXmlDocument(ds);
            XmlNode dsNode = retXmlDoc.ImportNode(dsDoc.DocumentElement, true);
            retXmlDoc.DocumentElement.AppendChild(dsNode);

            XmlDocument metaDataDoc = GetDataSetMetaDataXmlDocument(ds, null);
            XmlNode metaDataNode = retXmlDoc.ImportNode(metaDataDoc.DocumentElement, true);
            retXmlDoc.DocumentElement.AppendChild(metaDataNode);

            return retXmlDoc;
        }

        /// <summary>
        /// Adatta il dataset ad un Xml Document
        /// </summary>
        /// <param name="ds"></param>
        /// <param name="metaDataNodes"> </param>
        /// <returns></returns>
        public XmlDocument ToXmlDocument(DataSet ds, XmlNode[] metaDataNodes)
        {
            XmlDocument retXmlDoc = GetRetXmlDocument();

            XmlDocument dsSchemaDoc = GetDataSetSchemaXmlDocument(ds);
            XmlNode dsSchemaNode = retXmlDoc.ImportNode(dsSchemaDoc.DocumentElement, true);
            retXmlDoc.DocumentElement.AppendChild(dsSchemaNode);

            XmlDocument dsDoc = GetDataSetXmlDocument(ds);
            XmlNode dsNode = retXmlDoc.ImportNode(dsDoc.DocumentElement, true);
            retXmlDoc.DocumentElement.AppendChild(dsNode);

            // The append order fixes the child order under the root: schema, then data, then
            // metaData.
            XmlDocument metaDataDoc = GetDataSetMetaDataXmlDocument(ds, metaDataNodes);
            XmlNode metaDataNode = retXmlDoc.ImportNode(metaDataDoc.DocumentElement, true);
            retXmlDoc.DocumentElement.AppendChild(metaDataNode);

            return retXmlDoc;
        }

        /// <summary>
        /// restituisce il metaDataNode
        /// </summary>
        /// <param name="ds"></param>
        /// <param name="metaDataNodes"> </param>
        /// <returns></returns>
        protected virtual XmlDocument GetDataSetMetaDataXmlDocument(DataSet ds,
                                                                    XmlNode[] metaDataNodes)
        {
            var retXmlDoc = new XmlDocument();

            XmlNode metaDataNode;

            metaDataNode = retXmlDoc.CreateElement("metaData");
            retXmlDoc.AppendChild(metaDataNode);

            // A null array and an empty array both yield an empty "metaData" element.
            if (metaDataNodes != null)
            {
                foreach (XmlNode metaDataNodeItem in metaDataNodes)
                {
                    // Each supplied node is deep-copied, so the caller's nodes and their documents
                    // are left untouched.
                    XmlNode metaDataNodeItemInserted = retXmlDoc.ImportNode(metaDataNodeItem, true);
                    retXmlDoc.DocumentElement.AppendChild(metaDataNodeItemInserted);
                }
            }

            return retXmlDoc;
        }

        /// <summary>
        /// restituisce l'elemento padre della stringa xml
        /// </summary>
        /// <returns></returns>
        protected virtual XmlDocument GetRetXmlDocument()
        {
            var retXmlDoc = new XmlDocument();
            XmlNode retNode = retXmlDoc.CreateElement("soapMethod");
            retXmlDoc.AppendChild(retNode);
            return retXmlDoc;
        }

        protected virtual XmlDocument GetDataSetXmlDocument(DataSet ds)
        {
            string xmlDsDoc = ds.GetXml();
            var retXmlDoc = new XmlDocument();
            retXmlDoc.LoadXml(xmlDsDoc);
            return retXmlDoc;
        }

        protected virtual XmlDocument GetDataSetSchemaXmlDocument(DataSet ds)
        {
            string xmlDsSchemaDoc = ds.GetXmlSchema();
            var retXmlDoc = new XmlDocument();
            retXmlDoc.LoadXml(xmlDsSchemaDoc);

            // The schema root is kept in a variable before RemoveAll detaches every child of the
            // document, including any XML declaration. A document can hold only one root element,
            // so the old root must go before "schema" is appended. It stays owned by this document
            // and can be re-parented without ImportNode.
            XmlNode rootdsSchemaNode = retXmlDoc.DocumentElement;
            retXmlDoc.RemoveAll();
            XmlNode rootSchemaNode = retXmlDoc.CreateElement("schema");
            rootSchemaNode.AppendChild(rootdsSchemaNode);
            retXmlDoc.AppendChild(rootSchemaNode);
            return retXmlDoc;
        }
    }
}
