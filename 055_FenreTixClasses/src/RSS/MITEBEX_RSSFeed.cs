/*
 * Wraps a private clone of an RSS XML node. The node is loaded from raw RSS through Initialize or
 * FromRSSXmlNode, or from the platform's serialized form, where it sits under an rssXmlDocument
 * element. Version, the channel lookups and GetDataSet all read that root node, and they return
 * empty, zero or null while it is unset. A companion filter lets search code match feeds by their
 * code string, and authorization for a feed is always granted.
 */
using System;
using System.Data;
using System.Text;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.RSS
{
	public class MITEBEX_RSSFeed
		: MITEBEX_FactoryGeneratedObject,
			MITEBEX_IdentityAuthorizationDrivenObject
	{
		internal MITEBEX_RSSFeed(MITEBEX_RSSItemsFactory creatorFactory)
			: base(creatorFactory)
		{
		}

		public string Version
		{
			get
			{
				// Before any load the node is null, so callers get an empty version instead of an
				// exception.
				if (_rootNode == null)
				{
					return string.Empty;
				}
				var versionAttribute = _rootNode.Attributes["version"];
				return versionAttribute == null ? string.Empty : versionAttribute.Value;
			}
		}

		public int ChannelsNumber
		{
			get { return Channels == null ? 0 : Channels.Count; }
		}

		public XmlNodeList Channels
		{
			// The relative XPath finds only direct channel children. For <rss
			// version="2.0"><channel/></rss> it yields one node. Each read runs a new query.
			get { return _rootNode == null ? null : _rootNode.SelectNodes("channel"); }
		}

		public override void SerializeIntoXmlNode(System.Xml.XmlNode parentNode)
		{
			base.SerializeIntoXmlNode(parentNode);
			SerializationProcessor.SerializeIntoXmlNode(parentNode, _rootNode, _rootNodeTagName,
			                                            MITEBEX_TypeSerializationMode.
			                                            	OnlyTypeIdentification);
		}

		public override void FromXmlNode(System.Xml.XmlNode nodo)
		{
			base.FromXmlNode(nodo);
			// The null check sits inside the try, after base.FromXmlNode has already run. A null
			// node therefore also surfaces as a deserialization exception with code 1109, with the
			// argument exception as its inner exception.
			try
			{
				if (nodo == null)
				{
					throw new MITEBEX_ArgumentNullException(
						203,
						"nodo",
						"Unable to deserialize the RSS feed" +
						" because the given xml node is null");
				}
				_rootNode = SerializationProcessor.FromParentXmlNode(nodo, _rootNode, _rootNodeTagName);
			}
			catch (Exception ex)
			{
				throw new MITEBEX_DeserializationException(
					1109L,
					"Unable to deserialize the RSS feed", ex);
			}
		}

		public override string XmlNodeTagName
		{
			get { return "rssFeed"; }
		}

		public override void Initialize(MITEBEX_ICode k, XmlNode data, MITEBEX_IIdentityProfile identity)
		{
			// Code is assigned only after the load succeeds, so a failed load leaves the previous
			// code in place.
			FromRSSXmlNode(data);
			Code = k;
		}

		public void FromRSSXmlNode(System.Xml.XmlNode nodo)
		{
			try
			{
				if (nodo == null)
				{
					throw new MITEBEX_ArgumentNullException(204,
					                                    "nodo",
					                                    "Unable to deserialize because" +
					                                    " the given xml node is null");
				}
				// Clone copies the whole subtree, so later edits to the caller's document do not
				// reach the feed.
				_rootNode = nodo.Clone();
			}
			catch (Exception ex)
			{
				throw new MITEBEX_DeserializationException(1110L,
				                                       "Unable to deserialize the relational" +
				                                       " content item", ex);
			}
		}

		#region Methods

		public DataSet GetDataSet()
		{
			if (_rootNode == null)
			{
				return null;
			}
			var reader = new XmlNodeReader(_rootNode);
			var setToReturn = new DataSet();
			// ReadXml infers tables from the element structure, and a new DataSet is built on each
			// call.
			setToReturn.ReadXml(reader);
			return setToReturn;
		}

		#endregion

		#region Protected member methods

		protected override MITEBEX_ICode GetNewCodeInstance()
		{
			return new MITEBEX_StringCode();
		}

		#endregion

		#region Core Properties

		private const string _rootNodeTagName = "rssXmlDocument";

		private XmlNode _rootNode;

		#endregion

		#region MITEBEX_IdentityAuthorizationDrivenObject Members

		public MITEBEX_AuthorizationAction EvaluateAuthorization(
			string mappingKey, MITEBEX_IIdentityProfile identity)
		{
			return MITEBEX_AuthorizationAction.Allow;
		}

		#endregion
	}

	public class MITEBEX_RSSFeedContainsWords
		:
			Text.MITEBEX_ContainsWords<MITEBEX_IItemHandler>
	{
		public MITEBEX_RSSFeedContainsWords(string[] w, Text.MITEBEX_MatchOperator mOp)
			: base(w, mOp)
		{
		}

		public MITEBEX_RSSFeedContainsWords(string w, Text.MITEBEX_MatchOperator mOp)
			: base(w, mOp)
		{
		}

		public override string GetStringContentFromTargetObject(MITEBEX_IItemHandler s)
		{
			// The cast requires DynamicReference to hold an RSS feed. The matched text is only the
			// code string plus a line break, not the feed's XML content.
			var rssFeed = (MITEBEX_RSSFeed) s.DynamicReference;
			var str = new StringBuilder();
			str.AppendLine(rssFeed.CodeString);
			return str.ToString();
		}
	}
}
