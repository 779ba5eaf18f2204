using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.Serialization;

using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// A list of features that will be associated to a product refered by the parent object.
    /// </summary>
    public sealed class FeaturesAssociations : IXmlSerializable
    {
        #region Constructors and Destructors

        /// <summary>
        /// Initializes a new instance of the <see cref="FeaturesAssociations" /> class.
        /// </summary>
        public FeaturesAssociations()
        {
            Items = new List<FeatureAssociation>();
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets the feature items.
        /// </summary>
        /// <value>The feature items.</value>
        public List<FeatureAssociation> Items { get; set; }

        #endregion

        #region Explicit Interface Methods

        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            while (reader.ReadToFollowing("product_feature"))
            {
                Items.Add((FeatureAssociation)SerializationHelper.Deserialize(reader.ReadSubtree(), typeof(FeatureAssociation)));
            }
        }

        public void WriteXml(XmlWriter writer)
        {
            writer.WriteAttributeString("node_type", "product_feature");
            Items.ForEach(
                feature => SerializationHelper.Serialize(writer, typeof(FeatureAssociation), feature));
        }

        #endregion

        #region Nested Types

        /// <summary>
        /// A feature related object that contains minimal data as specified by the API to associate the feature with the parent object.
        /// </summary>
        [DataContract(Name = "product_feature", Namespace = "")]
        public class FeatureAssociation
        {
            [DataMember(Name = "id", EmitDefaultValue = false)]
            public int FeatureRemoteId { get; set; }

            [DataMember(Name = "id_feature_value", EmitDefaultValue = false)]
            public int FeatureValueRemoteId { get; set; }
        }

        #endregion
    }
}
