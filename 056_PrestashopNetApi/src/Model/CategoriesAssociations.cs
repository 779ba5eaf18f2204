using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// A list of categories that will be associated to a product refered by the parent object.
    /// </summary>
    public sealed class CategoriesAssociations : IXmlSerializable
    {
        #region Constructors and Destructors

        /// <summary>
        /// Initializes a new instance of the <see cref="CategoriesAssociations" /> class.
        /// </summary>
        public CategoriesAssociations()
        {
            Items = new List<CategoryAssociation>();
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets the category items.
        /// </summary>
        /// <value>The category items.</value>
        public List<CategoryAssociation> Items { get; set; }

        #endregion

        #region Explicit Interface Methods

        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            while (reader.ReadToFollowing("category"))
            {
                Items.Add((CategoryAssociation)SerializationHelper.Deserialize(reader.ReadSubtree(), typeof(CategoryAssociation)));
            }
        }

        public void WriteXml(XmlWriter writer)
        {
            writer.WriteAttributeString("node_type", "category");
            Items.ForEach(
                category => SerializationHelper.Serialize(writer, typeof(CategoryAssociation), category));
        }

        #endregion

        #region Nested Types

        /// <summary>
        /// A category related object that contains minimal data as specified by the API to associate the category with the parent object.
        /// </summary>
        [DataContract(Name = "category", Namespace = "")]
        public class CategoryAssociation
        {
            [DataMember(Name = "id", EmitDefaultValue = false)]
            public int CategoryRemoteId { get; set; }
        }

        #endregion
    }
}
