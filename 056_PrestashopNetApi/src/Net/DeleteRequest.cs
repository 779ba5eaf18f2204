namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Provides a way to represent a DELETE deletion request to the API
    /// </summary>
    public sealed class DeleteRequest : ApiRequest
    {
        #region Constructor

        /// <summary>
        /// Initializes a new instance of the delete request
        /// </summary>
        /// <param name="path">The requested path</param>
        public DeleteRequest(string path)
            : base(path)
        {
        }

        #endregion
    }
}
