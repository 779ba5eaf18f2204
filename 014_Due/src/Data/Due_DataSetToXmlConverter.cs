using System.Data;
using System.Xml;

namespace Due.Data
{
	/// <summary>
	/// Helper class that will convert DataSet to XmlDocument the way it happens in the automatic Soap serialization
	/// </summary>
	public class Due_DataSetToXmlConverter
	{
		public string ToXmlDocumentString(DataSet ds, XmlNode[] metaDataNodes)
		{
			XmlDocument doc = ToXmlDocument(ds, metaDataNodes);
			return doc.OuterXml;
		}

		public XmlDocument ToXmlDocument(DataSet ds)
		{
			XmlDocument dsAsXmlDoc = GetRetXmlDocument();
			
			XmlDocument dsSchemaDoc = GetDataSetSchemaXmlDocument(ds);
			XmlNode importedSchemaNode = dsAsXmlDoc.ImportNode(dsSchemaDoc.DocumentElement, true);
			dsAsXmlDoc.DocumentElement.AppendChild(importedSchemaNode);

			XmlDocument dsDataDoc = GetDataSetXmlDocument(ds);
			XmlNode importedDataNode = dsAsXmlDoc.ImportNode(dsDataDoc.DocumentElement, true);
			dsAsXmlDoc.DocumentElement.AppendChild(importedDataNode);

			XmlDocument metadataDoc = GetDataSetMetaDataXmlDocument(ds, null);
			XmlNode importedMetadataNode = dsAsXmlDoc.ImportNode(metadataDoc.DocumentElement, true);
			dsAsXmlDoc.DocumentElement.AppendChild(importedMetadataNode);

			return dsAsXmlDoc;
		}


		public XmlDocument ToXmlDocument(DataSet ds, XmlNode[] metaDataNodes)
		{
			XmlDocument dsAsXmlDoc = GetRetXmlDocument();

			XmlDocument dsSchemaDoc = GetDataSetSchemaXmlDocument(ds);
			XmlNode importedSchemaNode = dsAsXmlDoc.ImportNode(dsSchemaDoc.DocumentElement, true);
			dsAsXmlDoc.DocumentElement.AppendChild(importedSchemaNode);

			XmlDocument dsDataDoc = GetDataSetXmlDocument(ds);
			XmlNode importedDataNode = dsAsXmlDoc.ImportNode(dsDataDoc.DocumentElement, true);
			dsAsXmlDoc.DocumentElement.AppendChild(importedDataNode);

			XmlDocument metadataDoc = GetDataSetMetaDataXmlDocument(ds, metaDataNodes);
			XmlNode importedMetadataNode = dsAsXmlDoc.ImportNode(metadataDoc.DocumentElement, true);
			dsAsXmlDoc.DocumentElement.AppendChild(importedMetadataNode);

			return dsAsXmlDoc;
		}

		/// <summary>
		/// This function creates an xml document named 'metaData' holding copies of the given metadata nodes
		/// </summary>
		protected virtual XmlDocument GetDataSetMetaDataXmlDocument(DataSet ds, XmlNode[] metaDataNodes)
		{
			XmlDocument retVal = new XmlDocument();

			XmlNode schemaNeNode = retVal.CreateElement("metaData");
			retVal.AppendChild(schemaNeNode);

			if (metaDataNodes != null)
			{
				foreach (XmlNode node in metaDataNodes)
				{
					XmlNode importedNode = retVal.ImportNode(node, true);
					retVal.DocumentElement.AppendChild(importedNode);
				}
			}

			return retVal;
		}

		protected virtual XmlDocument GetRetXmlDocument()
		{
			XmlDocument retVal = new XmlDocument();

			XmlNode schemaNeNode = retVal.CreateElement("soapMethod");
			retVal.AppendChild(schemaNeNode);

			return retVal;
		}


		protected virtual XmlDocument GetDataSetXmlDocument(DataSet ds)
		{
			string dataXml = ds.GetXml();
			XmlDocument dsXmlDoc = new XmlDocument();
			dsXmlDoc.LoadXml(dataXml);

			return dsXmlDoc;
		}		

		/// <summary>
		/// This function creats an xml document of the dataset's schema rather than using ds.WriteXmlSchema method
		/// since the latter doesn't generate the appropriate namespace attributes on the xml schema elements
		/// </summary>
		protected virtual XmlDocument GetDataSetSchemaXmlDocument(DataSet ds)
		{
			string dssXml = ds.GetXmlSchema();
			XmlDocument dssXmlDoc = new XmlDocument();
			dssXmlDoc.LoadXml(dssXml);

			// need to remove the root element named 'NewDataSet' and create a new one called 'schema'
			XmlNode ndsNode = dssXmlDoc.DocumentElement;
			dssXmlDoc.RemoveAll();

			XmlNode schemaNeNode = dssXmlDoc.CreateElement("schema");
			schemaNeNode.AppendChild(ndsNode);
			dssXmlDoc.AppendChild(schemaNeNode);

			return dssXmlDoc;
		}

	}
}
