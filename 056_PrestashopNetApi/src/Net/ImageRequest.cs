using System.Drawing;

namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Provides a way to represent a request for the API
    /// </summary>
    public abstract class ImageRequest : ApiRequest
    {
        #region Properties

        /// <summary>
        /// Gets or sets the image
        /// </summary>
        public Image Request { get; set; }

        #endregion


        #region Constructor

        /// <summary>
        /// Initializes a new instance of the request for the image
        /// </summary>
        /// <param name="path">The requested path</param>
        /// <param name="request">The image to handle</param>
        public ImageRequest(string path, Image request)
            : base(path)
        {
            Request = request;
        }

        #endregion
    }
}
