/*
 * Maps the product_options webservice resource onto list, create, update and delete calls through
 * the base class's request helpers and the host and apiKey it keeps. Insert and Update require
 * both Name and PublicName and throw ArgumentException before any request when a rule fails. They
 * then wrap the Option in a Request and return the Option read from the Response.
 */
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;
using System;
using System.Collections.Generic;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// The product option data access manager.
    /// 
    /// Prestashop webservice resource name: product_options
    /// </summary>
    public sealed class OptionDal : AbstractDal
    {
        /// <summary>
        /// Create a new instance of OptionDal.
        /// </summary>
        /// <param name="host">the prestashop instance URL</param>
        /// <param name="apiKey">the prestashop api key</param>
        public OptionDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        /// <summary>
        /// Retrieve all the product option.
        /// </summary>
        /// <returns>a list of product option</returns>
        public List<Option> Get()
        {
            // No filter is given, so every option is returned; display=full brings back all fields
            // of each one.
            Response response = PerformGetRequest(new GetRequest("product_options", new Tuple<string, object>("display", "full")), host, apiKey);

            return response.Options;
        }

        /// <summary>
        /// Insert a product option.
        /// </summary>
        /// <param name="option">the option value to insert</param>
        /// <returns>the created product option instance.</returns>
        public Option Insert(Option option)
        {
            // An Option with an Id already exists, so Insert refuses it.
            if (option.Id != null)
            {
                throw new ArgumentException("Id must be null in order to insert a new option.");
            }

            // Name and PublicName are both required; each check rejects only null, so empty
            // strings are still sent.
            if (option.Name == null)
            {
                throw new ArgumentException("Name must not be null in order to insert a new option.");
            }

            if (option.PublicName == null)
            {
                throw new ArgumentException("PublicName must not be null in order to insert a new option.");
            }

            Response response = PerformPostRequest(new PostRequest("product_options", new Request { Option = option }), host, apiKey);

            return response.Option;
        }

        /// <summary>
        /// Update a product option.
        /// </summary>
        /// <param name="option">the option instance to update</param>
        /// <returns>the updated product option instance.</returns>
        public Option Update(Option option)
        {
            // The Id must both exist and be above zero, e.g. 0 or -2 fail, as it names the option
            // the PUT replaces.
            if (option.Id == null)
            {
                throw new ArgumentException("Id must not be null in order to update an option.");
            }
            else if (option.Id <= 0)
            {
                throw new ArgumentException("Id must be positive in order to update an option.");
            }

            if (option.Name == null)
            {
                throw new ArgumentException("Name must not be null in order to update an option.");
            }

            if (option.PublicName == null)
            {
                throw new ArgumentException("PublicName must not be null in order to update an option.");
            }

            // Only the resource name goes to PutRequest; the target is the Id inside the wrapped
            // Option.
            Response response = PerformPutRequest(new PutRequest("product_options", new Request { Option = option }), host, apiKey);

            return response.Option;
        }

        /// <summary>
        /// Delete the product option with the given id.
        /// </summary>
        /// <param name="optionId">the product option id to be deleted</param>
        public void Delete(int optionId)
        {
            // Formats the path as product_options/{id}, e.g. product_options/8, and sends it
            // without checking the id.
            PerformDeleteRequest(new DeleteRequest(string.Format("product_options/{0}", optionId)), host, apiKey);
        }
    }
}
