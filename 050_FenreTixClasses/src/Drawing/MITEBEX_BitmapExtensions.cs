/*
 * Saves a Bitmap as JPEG or PNG to a file path or a stream, through extension methods. Each save
 * method builds a one-entry EncoderParameters set holding a Quality value, finds a codec whose
 * FormatID matches the target ImageFormat through GetEncoder, and passes both to Bitmap.Save. The
 * JPEG-100 and PNG paths fix quality at 100, and SaveJPG takes it from the caller.
 */
using System;
using System.Text;
using System.IO;
using System.Drawing.Imaging;

namespace FenreTix.Classes.Drawing
{
    public static class MITEBEX_BitmapExtensions
    {
        /// <summary>
        /// Wraps the given quality in a single Quality parameter, widening the int to long (for
        /// example 75 becomes 75L), with no range check here.
        /// </summary>
        private static EncoderParameters GetJPEGEncodeParameters(int quality)
        {
            EncoderParameters encoderParameters = new EncoderParameters(1);
            encoderParameters.Param[0] =
                new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)quality);
            return encoderParameters;
        }
        private static EncoderParameters GetJPEG100EncodeParameters()
        {
            return GetJPEGEncodeParameters(100);
        }
        public static void SaveJPG100(this System.Drawing.Bitmap bmp, string filename)
        {
            using (EncoderParameters encoderParameters = GetJPEG100EncodeParameters())
            {
                bmp.Save(filename, GetEncoder(ImageFormat.Jpeg), encoderParameters);
            }
        }
        public static void SaveJPG100(this System.Drawing.Bitmap bmp, Stream stream)
        {
            using (EncoderParameters encoderParameters = GetJPEG100EncodeParameters())
            {
                bmp.Save(stream, GetEncoder(ImageFormat.Jpeg), encoderParameters);
            }
        }
        /// <summary>
        /// The quality passes straight through to GetJPEGEncodeParameters.
        /// </summary>
        public static void SaveJPG(this System.Drawing.Bitmap bmp, Stream stream,int quality)
        {
            using (EncoderParameters encoderParameters = GetJPEGEncodeParameters(quality))
            {
                bmp.Save(stream, GetEncoder(ImageFormat.Jpeg), encoderParameters);
            }
        }
        public static void SavePNG(this System.Drawing.Bitmap bmp, string filename)
        {
            using (EncoderParameters encoderParameters = GetPNGEncodeParameters())
            {
                bmp.Save(filename, GetEncoder(ImageFormat.Png), encoderParameters);
            }
        }
        public static void SavePNG(this System.Drawing.Bitmap bmp, Stream stream)
        {
            using (EncoderParameters encoderParameters = GetPNGEncodeParameters())
            {
                bmp.Save(stream, GetEncoder(ImageFormat.Png), encoderParameters);
            }
        }
        /// <summary>
        /// Same one-parameter shape as the JPEG set, with Quality fixed at 100L.
        /// </summary>
        private static EncoderParameters GetPNGEncodeParameters()
        {
            EncoderParameters encoderParameters = new EncoderParameters(1);
            encoderParameters.Param[0] =
                new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 100L);
            return encoderParameters;
        }
        /// <summary>
        /// Walks the codecs from ImageCodecInfo.GetImageDecoders in order and returns the first
        /// whose FormatID equals format.Guid, or null when none matches.
        /// </summary>
        public static ImageCodecInfo GetEncoder(ImageFormat format)
        {
            ImageCodecInfo[] codecs = ImageCodecInfo.GetImageDecoders();

            foreach (ImageCodecInfo codec in codecs)
            {
                if (codec.FormatID == format.Guid)
                {
                    return codec;
                }
            }
            return null;
        }

    }
}
