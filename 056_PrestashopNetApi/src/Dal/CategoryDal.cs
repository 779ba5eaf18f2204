/*
 * Reads the whole category list from the shop service and turns it into a tree, and creates,
 * updates or deletes single categories. Every call goes through the base class request helpers,
 * using the inherited host and API key. Get fetches every category in one request and links
 * parents to children in memory. Insert and Update check the fields that must or must not be set
 * before they send anything. Insert logs and swallows request failures, while the other methods
 * let them reach the caller.
 */
using System.Collections.Generic;
using System.Linq;
using Prestashop.Net.Api;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class CategoryDal : AbstractDal
    {
        #region Logger

        /// <summary>
        /// Logger named after this type, so the failures Insert swallows are still recorded.
        /// </summary>
        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(CategoryDal).Name);

        #endregion

        #region Constructors

        public CategoryDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        public List<Category> Get()
        {
            Response response = PerformGetRequest(
                new GetRequest("categories", new System.Tuple<string, object>("display", "full")), host, apiKey);
            
            // Each category's Categories list gets every category whose ParentId equals its Id.
            // For example, with 1 (depth 0), 2 (parent 1) and 3 (parent 2), category 1 gets [2]
            // and category 2 gets [3]. This builds the tree from one flat response, in quadratic
            // time.
            response.Categories.ForEach(
                category => category.Categories = new List<Category>(
                    from subCategory in response.Categories
                    where category.Id.Equals(subCategory.ParentId)
                    select subCategory));

            // The roots are the categories at the shallowest depth, and every deeper category is
            // reachable through the lists set above.
            var minimumDepth = response.Categories.Min(category => category.Depth);
            
            return (
                from category in response.Categories
                where minimumDepth.Equals(category.Depth)
                select category).ToList();
        }
        
        public Category Insert(Category category)
        {
            // Id, Depth and ProductsCount must be unset and LinkRewrite must be set. Any violation
            // throws ArgumentException before a request is made.
            if (category.Id != null)
            {
                throw new System.ArgumentException(
                    "Id must be null in order to insert a new category.");
            }
            if (category.Depth != null)
            {
                throw new System.ArgumentException(
                    "Depth must be null in order to insert a new category.");
            }
            if (category.ProductsCount != null)
            {
                throw new System.ArgumentException(
                    "ProductsCount must be null in order to insert a new category.");
            }
            if (category.LinkRewrite == null)
            {
                throw new System.ArgumentException(
                    "LinkRewrite must not be null in order to insert a new category.");
            }

            Response response = null;
            try
            {
                response = PerformPostRequest(new PostRequest("categories",  new Request{ Category = category}), host, apiKey);
            }
            catch (System.Exception ex)
            {
                // The error is logged, not thrown, so a null return means either the post failed
                // or the response held no category.
                logger.Error(ex);
            }
            return response != null ? response.Category : null;
        }

        public Category Update(Category category)
        {
            if (category.Id == null)
            {
                throw new System.ArgumentException(
                    "Id must not be null in order to update the category.");
            }
            if (category.Id != null && category.Id <= 0)
            {
                throw new System.ArgumentException(
                    "Id must be positive in order to update the category.");
            }

            var response = PerformPutRequest(new PutRequest("categories", new Request { Category = category }), host, apiKey);
            // When the put yields no response, the caller's own object is returned as it was
            // passed in.
            if (response != null)
                return response.Category;
            return category;
        }

        public void Delete(int categoryId)
        {
            PerformDeleteRequest(new DeleteRequest(string.Format("categories/{0}", categoryId)), host, apiKey);
        }

        #endregion
    }
}
