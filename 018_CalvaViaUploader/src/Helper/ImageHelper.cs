/*
 * Prepares image files for upload: checks their format and size, builds temp paths, and re-encodes
 * images as PNG or JPEG. Each conversion writes a new file in the temp folder and returns its
 * path, leaving the source file as it is.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;

namespace CalvaViaUploader.Helper
{
    public static class ImageHelper
    {
        /// <summary>
        /// Throws FileNotFoundException for a missing path; Image.FromFile throws if the file is
        /// not a readable image.
        /// </summary>
        public static bool IsInSupportedFormat(string sourceImageFilePath)
        {
            if (!File.Exists(sourceImageFilePath))
            {
                throw new FileNotFoundException(string.Format("Il file {0} non esiste", sourceImageFilePath));
            }
            bool isInSupportedFormat = false;
            using (Image image = Image.FromFile(sourceImageFilePath))
            {                
                Guid imageGuidFormat = image.RawFormat.Guid;
                // Accepts only JPEG, GIF or PNG content, judged by the decoded format rather than
                // the extension, and rejects any name ending in .bmp whatever its content.
                isInSupportedFormat =
                    !sourceImageFilePath.EndsWith(".bmp", StringComparison.InvariantCultureIgnoreCase)
                    && (imageGuidFormat == ImageFormat.Jpeg.Guid || imageGuidFormat == ImageFormat.Gif.Guid || imageGuidFormat == ImageFormat.Png.Guid);
            }
            return isInSupportedFormat;
        }

        public static bool RespectSizeLimit(string imageFilePath)
        {
            FileInfo finfo = new FileInfo(imageFilePath);
            // Compares against 8,388,608 bytes (8 × 1024 × 1024) with a strict bound, so a file of
            // exactly that size fails.
            return finfo.Length < 8388608L;
        }

        /// <summary>
        /// A new path in the temp folder with the image's extension; no file is created there.
        /// </summary>
        public static string GetTempFilePath(string imageFilePath)
        {
            return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + Path.GetExtension(imageFilePath));
        }

        public static string ConvertToPng(string sourceImageFilePath)
        {
            if (!File.Exists(sourceImageFilePath))
            {
                throw new FileNotFoundException(string.Format("Il file {0} non esiste", sourceImageFilePath));
            }
            // GetTempFileName creates an empty .tmp file; Save writes the PNG over it before it is
            // renamed.
            string tempImageFilePath = Path.GetTempFileName();
            using (Image image = Image.FromFile(sourceImageFilePath))
            {
                image.Save(tempImageFilePath, ImageFormat.Png);
            }
            string targetImageFilePath = Path.ChangeExtension(tempImageFilePath, "png");
            // An existing file at the .png name is deleted first, because File.Move fails when the
            // target exists.
            if (File.Exists(targetImageFilePath))
            {
                File.Delete(targetImageFilePath);
            }
            File.Move(tempImageFilePath, targetImageFilePath);
            return targetImageFilePath;
        }
        
        public static string ConvertToJpg(string sourceImageFilePath)
        {
            if (!File.Exists(sourceImageFilePath))
            {
                throw new FileNotFoundException(string.Format("Il file {0} non esiste", sourceImageFilePath));
            }
            string tempImageFilePath = Path.GetTempFileName();
            // The empty file made by GetTempFileName is deleted before Save writes the JPEG at
            // that path.
            if (File.Exists(tempImageFilePath))
            {
                File.Delete(tempImageFilePath);
            }
            using (Image image = Image.FromFile(sourceImageFilePath))
            {
                image.Save(tempImageFilePath, ImageFormat.Jpeg);
            }
            // The .tmp file is renamed to .jpg; the caller owns the returned file and must delete
            // it.
            string targetImageFilePath = Path.ChangeExtension(tempImageFilePath, "jpg");
            if (File.Exists(targetImageFilePath))
            {
                File.Delete(targetImageFilePath);
            }
            File.Move(tempImageFilePath, targetImageFilePath);
            return targetImageFilePath;
        }
    }
}
