/*
 * Handles the tags webservice resource: Get lists all tags, Insert and Update validate a Tag and
 * send it inside a Request, and Delete removes one by id. All of them go through the base class's
 * request helpers and its host and apiKey. A failed check throws ArgumentException before any
 * request, so a tag that fails these rules never reaches the server. LanguageId and Value are both
 * checked on every write.
 */
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;
using System;
using System.Collections.Generic;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// The tag data access manager.
    /// 
    /// Prestashop webservice resource name: tags
    /// </summary>
    public sealed class TagDal : AbstractDal
    {
        /// <summary>
        /// Create a new instance of TagDal.
        /// </summary>
        /// <param name="host">the prestashop instance URL</param>
        /// <param name="apiKey">the prestashop api key</param>
        public TagDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        /// <summary>
        /// Retrieve all the product tag.
        /// </summary>
        /// <returns>a list of product tag</returns>
        public List<Tag> Get()
        {
            // With display=full each tag comes back complete instead of as an id only.
            Response response = PerformGetRequest(new GetRequest("tags", new Tuple<string, object>("display", "full")), host, apiKey);

            return response.Tags;
        }

        /// <summary>
        /// Insert a product tag.
        /// </summary>
        /// <param name="tag">the tag value to insert</param>
        /// <returns>the created product tag instance.</returns>
        public Tag Insert(Tag tag)
        {
            // Any set Id is refused, since the record must not exist yet.
            if (tag.Id != null)
            {
                throw new ArgumentException("Id must be null in order to insert a new tag.");
            }

            // LanguageId must hold a positive value: null is caught first, then values such as 0
            // or -1; for Value only null is checked, so an empty string passes.
            if (tag.LanguageId == null)
            {
                throw new ArgumentException("LanguageId must be null in order to insert a new tag."); ;
            }
            else if (tag.LanguageId <= 0)
            {
                throw new ArgumentException("LanguageId must be positive in order to insert a new tag.");
            }

            if (tag.Value == null)
            {
                throw new ArgumentException("Value must not be null in order to insert a new tag.");
            }

            Response response = PerformPostRequest(new PostRequest("tags", new Request { Tag = tag }), host, apiKey);

            return response.Tag;
        }

        /// <summary>
        /// Update a product tag.
        /// </summary>
        /// <param name="tag">the tag instance to update</param>
        /// <returns>the updated product tag instance.</returns>
        public Tag Update(Tag tag)
        {
            // Update requires an Id to be set, because the PUT carries only the resource name and
            // the Id inside the Tag names the record to change.
            if (tag.Id == null)
            {
                throw new ArgumentException("Id must not be null in order to update a tag.");
            }

            if (tag.LanguageId == null)
            {
                throw new ArgumentException("LanguageId must be null in order to update a tag."); ;
            }
            else if (tag.LanguageId <= 0)
            {
                throw new ArgumentException("LanguageId must be positive in order to update a tag.");
            }

            if (tag.Value == null)
            {
                throw new ArgumentException("Value must not be null in order to update a tag.");
            }

            Response response = PerformPutRequest(new PutRequest("tags", new Request { Tag = tag }), host, apiKey);

            return response.Tag;
        }

        /// <summary>
        /// Delete the product tag with the given id.
        /// </summary>
        /// <param name="tagId">the product tag id to be deleted</param>
        public void Delete(int tagId)
        {
            // Builds tags/{id}, e.g. tags/5 for id 5, and sends a DELETE with no local checks.
            PerformDeleteRequest(new DeleteRequest(string.Format("tags/{0}", tagId)), host, apiKey);
        }
    }
}
