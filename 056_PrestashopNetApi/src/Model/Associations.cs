using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// A list of associations like categories or features.
    /// </summary>
    [DataContract(Name = "associations", Namespace = "")]
    public sealed class Associations
    {
        #region Constructors and Destructors

        /// <summary>
        /// Initializes a new instance of the <see cref="Associations" /> class.
        /// </summary>
        public Associations()
        {
            Categories = new CategoriesAssociations();
            Tags = new Tags();
            OptionValues = new OptionValues();
            Images = new Images();
            Features = new FeaturesAssociations();
            Combinations = new Combinations();
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets the categories.
        /// </summary>
        /// <value>The categories.</value>
        [DataMember(Name = "categories", Order = 1)]
        public CategoriesAssociations Categories { get; set; }

        /// <summary>
        /// Gets or sets the images.
        /// </summary>
        /// <value>The images.</value>
        [DataMember(Name = "images", Order = 2)]
        public Images Images { get; set; }

        /// <summary>
        /// Gets or sets the combinations.
        /// </summary>
        /// <value>The combinations.</value>
        [DataMember(Name = "combinations", Order = 3)]
        public Combinations Combinations { get; set; }

        /// <summary>
        /// Gets or sets the product option values.
        /// </summary>
        /// <value>The option values.</value>
        [DataMember(Name = "product_option_values", Order = 4)]
        public OptionValues OptionValues { get; set; }

        /// <summary>
        /// Gets or sets the features.
        /// </summary>
        /// <value>The features.</value>
        [DataMember(Name = "product_features", Order = 5)]
        public FeaturesAssociations Features { get; set; }

        /// <summary>
        /// Gets or sets the tags that must be a comma seperated value, e.g 5,8,9.
        /// </summary>
        /// <value>The tags.</value>
        [DataMember(Name = "tags", Order = 6)]
        public Tags Tags { get; set; }

        #endregion
    }
}
