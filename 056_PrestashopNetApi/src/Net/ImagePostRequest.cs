using System.Drawing;

namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Provides a way to represent a POST image post request to the API
    /// </summary>
    public sealed class ImagePostRequest : ImageRequest
    {
        /// <summary>
        /// Initializes a new instance of the image post request
        /// </summary>
        /// <param name="path">The requested path</param>
        /// <param name="request">The request</param>
        public ImagePostRequest(string path, Image request)
            : base(path, request)
        {
        }
    }
}
