/*
 * Wraps the product_option_values webservice resource: Get fetches one OptionValueDetail by id,
 * Insert and Update validate and send one, and Delete removes one. All of them go through the base
 * class's request helpers and its host and apiKey. Insert differs from every other call in this
 * class: it catches any exception from the POST, logs it through the class's log4net logger and
 * returns null, so callers must test its result for null. Update, Get and Delete let request
 * exceptions reach the caller.
 */
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;
using System;
using log4net;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// The product option value data access manager.
    /// 
    /// Prestashop webservice resource name: product_option_values
    /// </summary>
    public sealed class OptionValueDal : AbstractDal
    {
        /// <summary>
        /// the logger
        /// </summary>
        private static readonly ILog logger = LogManager.GetLogger(typeof(OptionValueDal).Name);

        /// <summary>
        /// Create a new instance of OptionValueDal.
        /// </summary>
        /// <param name="host">the prestashop instance URL</param>
        /// <param name="apiKey">the prestashop api key</param>
        public OptionValueDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        /// <summary>
        /// Retrieve the option value with the given id
        /// </summary>
        /// <param name="optionValueId">the option id value to retrieve</param>
        /// <returns>the option value if any, null otherwise.</returns>
        public OptionValueDetail Get(int optionValueId)
        {
            // Fetches a single record by putting the id in the path, e.g. product_option_values/6;
            // no display parameter is sent, unlike the list calls of the other managers.
            Response response = PerformGetRequest(new GetRequest(string.Format("product_option_values/{0}", optionValueId)), host, apiKey);

            return response.OptionValue;
        }

        /// <summary>
        /// Insert a product option value.
        /// </summary>
        /// <param name="optionValueDetail">the optionValue to insert</param>
        /// <returns>the created product option instance.</returns>
        public OptionValueDetail Insert(OptionValueDetail optionValueDetail)
        {
            // Insert needs a new record, so any set Id is refused.
            if (optionValueDetail.Id != null)
            {
                throw new ArgumentException("Id must be null in order to insert a new option value.");
            }

            // AttributeGroupId must be greater than zero; 0 fails, 2 passes.
            if (optionValueDetail.AttributeGroupId <= 0)
            {
                throw new ArgumentException("AttributeGroupId must be positive in order to insert a new option value.");
            }
            

            // Color is tested with IsNullOrEmpty, so both null and an empty string are refused,
            // whereas Name below only refuses null.
            if (string.IsNullOrEmpty(optionValueDetail.Color))
            {
                throw new ArgumentException("Color must not be empty in order to insert a new option value.");
            }

            if (optionValueDetail.Name == null)
            {
                throw new ArgumentException("Name must not be null in order to insert a new option value.");
            }

            //We wrap the optionValue object in a request object 
            Response response = null;
            // Any exception thrown by PerformPostRequest is logged and swallowed, leaving response
            // null.
            try
            {
                response = PerformPostRequest(new PostRequest("product_option_values", new Request { OptionValue = optionValueDetail }), host, apiKey);
            }
            catch(Exception ex)
            {
                logger.Error(ex);
            }
            
            // Callers get null both when the request threw and when the response held no
            // OptionValue, so a null result does not say which happened.
            return response != null ? response.OptionValue : null;
        }

        /// <summary>
        /// Update a product option value.
        /// </summary>
        /// <param name="optionValueDetail">the OptionValue instance to update</param>
        /// <returns>the updated product option instance.</returns>
        public OptionValueDetail Update(OptionValueDetail optionValueDetail)
        {
            // Update checks the same fields as Insert plus a non-null, positive Id, e.g. 0 or -1
            // fail.
            if (optionValueDetail.Id == null)
            {
                throw new ArgumentException("Id must not be null in order to update a product option value.");
            }
            else if (optionValueDetail.Id <= 0)
            {
                throw new ArgumentException("Id must be positive in order to update a product option value.");
            }

            if (optionValueDetail.AttributeGroupId <= 0)
            {
                throw new ArgumentException("AttributeGroupId must be positive in order to update a product option value.");
            }

            if (string.IsNullOrEmpty(optionValueDetail.Color))
            {
                throw new ArgumentException("Color must not be empty in order to insert a new option value.");
            }

            if (optionValueDetail.Name == null)
            {
                throw new ArgumentException("Name must not be null in order to insert a new option value.");
            }

            //We wrap the optionValue object in a request object
            Response response = PerformPutRequest(new PutRequest("product_option_values", new Request { OptionValue = optionValueDetail }), host, apiKey);

            // Reached only if the PUT did not throw; unlike Insert, Update has no catch, so
            // request failures propagate.
            return response.OptionValue;
        }

        /// <summary>
        /// Delete the product option value with the given id.
        /// </summary>
        /// <param name="optionValueId">the product option id to be deleted</param>
        public void Delete(int optionValueId)
        {
            // Sends a DELETE to product_option_values/{id}, e.g. product_option_values/6, with no
            // local checks.
            PerformDeleteRequest(new DeleteRequest(string.Format("product_option_values/{0}", optionValueId)), host, apiKey);
        }
    }
}
