/*
 * Performs list, create, update and delete on the product_features webservice resource through the
 * base class's request helpers, using the host and apiKey it keeps. Insert and Update check the
 * Feature locally and throw ArgumentException before any network call. They then wrap it in a
 * Request and return the Feature parsed from the Response. Only Id and Name are checked; any other
 * fields are sent as given.
 */
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;
using System;
using System.Collections.Generic;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// The product feature data access manager.
    /// 
    /// Prestashop webservice resource name: product_features
    /// </summary>
    public sealed class FeatureDal : AbstractDal
    {
        /// <summary>
        /// Create a new instance of FeatureDal.
        /// </summary>
        /// <param name="host">the prestashop instance URL</param>
        /// <param name="apiKey">the prestashop api key</param>
        public FeatureDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        /// <summary>
        /// Retrieve all the product feature.
        /// </summary>
        /// <returns>a list of feature</returns>
        public List<Feature> Get()
        {
            // display=full makes the webservice return complete records rather than bare ids, so
            // every field of each feature is available in the list returned.
            Response response = PerformGetRequest(new GetRequest("product_features", new Tuple<string, object>("display", "full")), host, apiKey);

            return response.Features;
        }

        /// <summary>
        /// Insert a product feature.
        /// </summary>
        /// <param name="feature">the feature to insert</param>
        /// <returns>the created product feature instance.</returns>
        public Feature Insert(Feature feature)
        {
            // A feature to insert must not carry an Id; a set Id means it already exists on the
            // server.
            if (feature.Id != null)
            {
                throw new ArgumentException("Id must be null in order to insert a new product feature.");
            }

            // Name is the only content field required here; null is refused, any other value
            // passes unchecked.
            if (feature.Name == null)
            {
                throw new ArgumentException("Name must not be null in order to insert a new product feature.");
            }

            Response response = PerformPostRequest(new PostRequest("product_features", new Request { Feature = feature }), host, apiKey);

            return response.Feature;
        }

        /// <summary>
        /// Update a product feature.
        /// </summary>
        /// <param name="feature">the feature to update</param>
        /// <returns>the updated product feature instance.</returns>
        public Feature Update(Feature feature)
        {
            // Id must be non-null and positive, e.g. 0 fails while 9 passes, since it selects the
            // feature to overwrite.
            if (feature.Id == null)
            {
                throw new ArgumentException("Id must not be null in order to update the product feature.");
            }
            else if (feature.Id <= 0)
            {
                throw new ArgumentException("Id must be positive in order to update the product feature.");
            }

            if (feature.Name == null)
            {
                throw new ArgumentException("Name must not be null in order to update the product feature.");
            }

            Response response = PerformPutRequest(new PutRequest("product_features", new Request { Feature = feature }), host, apiKey);

            return response.Feature;
        }

        /// <summary>
        /// Delete the product feature with the given id.
        /// </summary>
        /// <param name="featureId">the product feature id to be deleted</param>
        public void Delete(int featureId)
        {
            // The id is placed straight into the path, e.g. 3 gives product_features/3; no range
            // check is made.
            PerformDeleteRequest(new DeleteRequest(string.Format("product_features/{0}", featureId)), host, apiKey);
        }
    }
}
