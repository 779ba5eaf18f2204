/*
 * Turns an image into raw bytes and names its MIME type, as needed to upload it; JPEG, GIF and PNG
 * are the only formats recognized.
 */
using System.Drawing;
using System.IO;
using System;
using System.Drawing.Imaging;

namespace Prestashop.Net.Api.Helper
{
    /// <summary>
    /// An utility class to aid handling of image data.
    /// </summary>
    internal static class DrawingHelper
    {
        #region Methods
        
        /// <summary>
        /// The stream is disposed only after ToArray has copied out its contents.
        /// </summary>
        internal static byte[] ToByteArray(Image image)
        {
            using (var stream = new MemoryStream())
            {
                // Saving in the image's own RawFormat keeps its source encoding, so the bytes
                // agree with the type GetContentType reports.
                image.Save(stream, image.RawFormat);
                return stream.ToArray();
            }
        }

        internal static string GetContentType(Image image)
        {
            if (image.RawFormat.Equals(ImageFormat.Jpeg))
            {
                return "image/jpeg";
            }
            if (image.RawFormat.Equals(ImageFormat.Gif))
            {
                return "image/gif";
            }
            if (image.RawFormat.Equals(ImageFormat.Png))
            {
                return "image/png";
            }
            // Any other format throws here; IsFormatSupported makes the same three checks and
            // returns false instead, so callers can test first.
            throw new NotSupportedException("Image format is not supported.");
        }

        internal static bool IsFormatSupported(Image image)
        {
            if (image.RawFormat.Equals(ImageFormat.Jpeg))
            {
                return true;
            }
            if (image.RawFormat.Equals(ImageFormat.Gif))
            {
                return true;
            }
            if (image.RawFormat.Equals(ImageFormat.Png))
            {
                return true;
            }
            return false;
        }
        #endregion
    }
}
