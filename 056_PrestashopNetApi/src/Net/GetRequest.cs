using System;
using System.Collections.Generic;

namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Provides a way to represent a GET content request to the API
    /// </summary>
    public sealed class GetRequest : ApiRequest
    {
	    #region Properties

        /// <summary>
        /// Gets or sets the parameters (key/value list)
        /// </summary>
        public List<Tuple<string, object>> Parameters { get; set; }

        #endregion

        #region Constructor

        /// <summary>
        /// Initializes a new instance of the get request
        /// </summary>
        /// <param name="path">The requested path</param>
        /// <param name="parameters">The parameters</param>
        public GetRequest(string path, params Tuple<string, object>[] parameters)
            : base(path)
        {
            Parameters = new List<Tuple<string, object>>(parameters);
        }

        #endregion
    }
}
