namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Provides a way to represent a PUT update request to the API
    /// </summary>
    public sealed class PutRequest : ApiRequest
    {
        #region Properties

        /// <summary>
        /// Gets or sets the new object
        /// </summary>
        public Model.Request Request { get; set; }

        #endregion

        #region Constructor

        /// <summary>
        /// Initializes a new instance of the put request
        /// </summary>
        /// <param name="path">The requested path</param>
        /// <param name="request">The object to put</param>
        public PutRequest(string path, Model.Request request)
            : base(path)
        {
            Request = request;
        }

        #endregion
    }
}
