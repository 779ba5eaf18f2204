namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Provides a way to represent a POST creation request to the API
    /// </summary>
    public sealed class PostRequest : ApiRequest
    {
        #region Properties

        /// <summary>
        /// Gets or sets the request
        /// </summary>
        public Model.Request Request { get; set; }

        #endregion

        #region Constructor

        /// <summary>
        /// Initializes a new instance of the post request
        /// </summary>
        /// <param name="path">The requested path</param>
        /// <param name="request">The object to post</param>
        public PostRequest(string path, Model.Request request)
            : base(path)
        {
            Request = request;
        }

        #endregion
    }
}
