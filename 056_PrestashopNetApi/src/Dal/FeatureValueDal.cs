/*
 * Wraps the product_feature_values webservice resource: each FeatureValue is checked locally, and
 * an ArgumentException is thrown before any request is made if a check fails. It is then handed to
 * the inherited Perform*Request helpers with the host and apiKey kept by the base class. Get lists
 * every record, Insert posts a new one, Update puts an existing one and Delete removes one by id.
 * Insert and Update wrap the value in a Request and return the instance read back from the
 * Response, not the argument.
 */
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;
using System;
using System.Collections.Generic;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// The product feature value data access manager.
    /// 
    /// Prestashop webservice resource name: product_feature_values
    /// </summary>
    public sealed class FeatureValueDal : AbstractDal
    {
        /// <summary>
        /// Create a new instance of FeatureValueDal.
        /// </summary>
        /// <param name="host">the prestashop instance URL</param>
        /// <param name="apiKey">the prestashop api key</param>
        public FeatureValueDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        /// <summary>
        /// Retrieve all the product feature value.
        /// </summary>
        /// <returns>a list of feature value</returns>
        public List<FeatureValue> Get()
        {
            // The display=full parameter asks the webservice for every field of each record
            // instead of only ids; no filter is sent, so all feature values come back in one call.
            Response response = PerformGetRequest(new GetRequest("product_feature_values", new Tuple<string, Object>("display", "full")), host, apiKey);

            return response.FeatureValues;
        }

        /// <summary>
        /// Insert a product feature value.
        /// </summary>
        /// <param name="featureValue">the feature value to insert</param>
        /// <returns>the created product featureValue instance.</returns>
        public FeatureValue Insert(FeatureValue featureValue)
        {
            // A set Id means the value already exists, so Insert rejects it; Update is the call
            // for existing records.
            if (featureValue.Id != null)
            {
                throw new ArgumentException("Id must be null in order to insert a new product feature value.");
            }

            // FeatureId must be present and positive: null is tested first, so the <= 0 branch
            // only sees a real value; 0 or -3 are rejected, 4 passes.
            if (featureValue.FeatureId == null)
            {
                throw new ArgumentException("FeatureId must not be null in order to insert a new product feature value."); ;
            }
            else if (featureValue.FeatureId <= 0)
            {
                throw new ArgumentException("FeatureId must be positive in order to insert a new product feature value.");
            }

            // Only null is rejected; an empty Value still goes out with the request.
            if (featureValue.Value == null)
            {
                throw new ArgumentException("Value must not be null in order to insert a new product feature value.");
            }

            Response response = PerformPostRequest(new PostRequest("product_feature_values", new Request { FeatureValue = featureValue }), host, apiKey);

            return response.FeatureValue;
        }

        /// <summary>
        /// Update a product feature value.
        /// </summary>
        /// <param name="featureValue">the featureValue to update</param>
        /// <returns>the updated product featureValue instance.</returns>
        public FeatureValue Update(FeatureValue featureValue)
        {
            // Update needs an existing record, so Id must be set and greater than zero before the
            // PUT is sent.
            if (featureValue.Id == null)
            {
                throw new ArgumentException("Id must not be null in order to update the product feature value.");
            }
            else if (featureValue.Id <= 0)
            {
                throw new ArgumentException("Id must be positive in order to update the product feature value.");
            }

            if (featureValue.FeatureId == null)
            {
                throw new ArgumentException("FeatureId must not be null in order to insert a new product feature value."); ;
            }
            else if (featureValue.FeatureId <= 0)
            {
                throw new ArgumentException("FeatureId must be positive in order to insert a new product feature value.");
            }

            if (featureValue.Value == null)
            {
                throw new ArgumentException("Name must not be null in order to update the product feature value.");
            }

            // Only the resource name is passed; the record to change is identified by the Id
            // carried inside the wrapped FeatureValue.
            Response response = PerformPutRequest(new PutRequest("product_feature_values", new Request { FeatureValue = featureValue }), host, apiKey);

            return response.FeatureValue;
        }

        /// <summary>
        /// Delete the product feature value with the given id.
        /// </summary>
        /// <param name="featureValueId">the product feature value id to be deleted</param>
        public void Delete(int featureValueId)
        {
            // No check is made on the id; 12 becomes the path product_feature_values/12.
            PerformDeleteRequest(new DeleteRequest(string.Format("product_feature_values/{0}", featureValueId)), host, apiKey);
        }
    }
}
