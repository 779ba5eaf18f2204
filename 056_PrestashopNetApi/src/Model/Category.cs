using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// Represents a category.
    /// </summary>
    [DataContract(Name = "category", Namespace = "")]
    public sealed class Category
    {
        #region Public Properties

        /// <summary>
        /// Gets or sets the id.
        /// </summary>
        /// <value>The id.</value>
        [DataMember(Name = "id", Order = 0, EmitDefaultValue = false)]
        public int? Id { get; set; }

        /// <summary>
        /// Gets or sets the id of the parent category
        /// <remarks>Used for XML serialization only.</remarks>
        /// </summary>
        /// <value>The internal parent id.</value>
        [DataMember(Name = "id_parent", Order = 1)]
        private string InternalParentId { get; set; }

        /// <summary>
        /// Gets or sets the id of the parent category.
        /// </summary>
        /// <value>The id of the parent category.</value>
        public int? ParentId
        {
            get
            {
                int id;
                var res = int.TryParse(InternalParentId, out id);
                if (!res)
                {
                    return null;
                }

                return id;
            }

            set
            {
                InternalParentId = value == null ? string.Empty : value.ToString();
            }
        }

        /// <summary>
        /// Gets or sets the depth of this category.
        /// </summary>
        /// <value>The depth of this category.</value>
        [DataMember(Name = "level_depth", Order = 2, EmitDefaultValue = false)]
        public int? Depth { get; set; }

        /// <summary>
        /// Gets or sets the products count if this category and recursively its children counted.
        /// </summary>
        /// <value>The products count.</value>
        [DataMember(Name = "nb_products_recursive", Order = 3, EmitDefaultValue = false)]
        public int? ProductsCount { get; set; }

        /// <summary>
        /// Gets or sets the raw value indicating if this category is actived or not.
        /// </summary>
        /// <value>The internal active switch.</value>
        [DataMember(Name = "active", Order = 4)]
        private int InternalActive { get; set; }

        public bool IsActive
        {
            get
            {
                return InternalActive.Equals(1);
            }

            set
            {
                InternalActive = value ? 1 : 0;
            }
        }

        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>The name.</value>
        [DataMember(Name = "name", Order = 5)]
        public LocalizedString Name { get; set; }

        /// <summary>
        /// Gets or sets the link to this category.
        /// </summary>
        /// <value>The link.</value>
        [DataMember(Name = "link_rewrite", Order = 6)]
        public LocalizedString LinkRewrite { get; set; }

        /// <summary>
        /// Gets or sets the meta title.
        /// </summary>
        /// <value>The meta title.</value>
        [DataMember(Name = "meta_title", Order = 7)]
        public LocalizedString MetaTitle { get; set; }

        /// <summary>
        /// Gets or sets the meta description.
        /// </summary>
        /// <value>The meta description.</value>
        [DataMember(Name = "meta_description", Order = 8)]
        public LocalizedString MetaDescription { get; set; }

        /// <summary>
        /// Gets or sets the meta keywords.
        /// </summary>
        /// <value>The meta keywords.</value>
        [DataMember(Name = "meta_keywords", Order = 9)]
        public LocalizedString MetaKeywords { get; set; }

        /// <summary>
        /// Gets or sets a description of this category.
        /// </summary>
        /// <value>The description.</value>
        [DataMember(Name = "description", Order = 7)]
        public LocalizedString Description { get; set; }

        /// <summary>
        /// Gets or sets the internal value of the addition date.
        /// </summary>
        /// <value>The internal addition date.</value>
        [DataMember(Name = "date_add", Order = 4)]
        private string InternalAdditionDate { get; set; }

        /// <summary>
        /// Gets or sets the internal value of the last update
        /// </summary>
        /// <value>The internal last update.</value>
        [DataMember(Name = "date_upd", Order = 4)]
        private string InternalUpdateDate { get; set; }

        /// <summary>
        /// Gets or sets the addition date.
        /// </summary>
        /// <value>The addition date.</value>
        public DateTime AdditionDate
        {
            get
            {
                if (!additionDate.HasValue)
                {
                    additionDate = SerializationHelper.ParseDate(InternalAdditionDate);
                }

                return additionDate.Value;
            }
            set
            {
                additionDate = value;
                InternalAdditionDate = SerializationHelper.DateToString(additionDate.Value);
            }
        }

        /// <summary>
        /// Gets or sets the last update.
        /// </summary>
        /// <value>The last update.</value>
        public DateTime UpdateDate
        {
            get
            {
                if (!updateDate.HasValue)
                {
                    updateDate = SerializationHelper.ParseDate(InternalUpdateDate);
                }

                return updateDate.Value;
            }
            set
            {
                updateDate = value;
                InternalUpdateDate = SerializationHelper.DateToString(updateDate.Value);
            }
        }


        /// <summary>
        /// Gets or sets the categories.
        /// </summary>
        /// <value>
        /// 	<see cref="List{Category}"/> instances.
        /// </value>
        public List<Category> Categories { get; set; }
        #endregion

        DateTime? additionDate = null;
        DateTime? updateDate = null;
    }
}
