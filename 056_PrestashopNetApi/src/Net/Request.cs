namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Provides a way to represent a request for the API
    /// </summary>
    public abstract class ApiRequest
    {
        #region Properties

        /// <summary>
        /// Gets or sets the requested path
        /// </summary>
        public string Path { get; set; }

        #endregion

        #region Constructor

        /// <summary>
        /// Initializes a new instance of the request
        /// </summary>
        /// <param name="path">The requested path</param>
        internal ApiRequest(string path)
        {
            Path = path;
        }

        #endregion
    }
}
