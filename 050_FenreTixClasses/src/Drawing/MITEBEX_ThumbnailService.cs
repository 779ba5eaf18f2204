/*
 * Produces thumbnails by letterboxing a source image into the requested size through
 * MITEBEX_HelperDrawing.ResampleImageToFitToNewSize. The result is saved as JPEG or PNG to a file,
 * a stream or a byte array. The file overloads load the source from disk and pick the format from
 * the destination extension, while the stream overload picks it from DefaultFormatExtension. JPEG
 * paths swap any background that is not fully opaque for JPGTransparentColor. The default formats,
 * JPEG quality, that color and the default extension round-trip through XML along with whatever
 * the base service writes.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using FenreTix.Classes.Services;

using log4net;
using FenreTix.Classes.Utils;
using System;
using System.Xml;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Drawing
{
    public class MITEBEX_ThumbnailService : MITEBEX_Service
    {
        /// <summary>
        /// Static logger shared by all instances, used when a file save fails.
        /// </summary>
        private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(MITEBEX_ThumbnailService));

        /// <summary>
        /// Starts as an empty list, so the property is not null unless a caller assigns null.
        /// </summary>
        private MITEBEX_ThumbnailFormatList _defaultFormats = new MITEBEX_ThumbnailFormatList();

        public MITEBEX_ThumbnailService(MITEBEX_IService parent) : base(parent)
        {
            // Highest quality by default; FromXmlNode uses the same fallback of 100.
            JPGQualityLevel = 100;
        }

        public int JPGQualityLevel { get; set; }

        /// <summary>
        /// It can be .jpg or .png
        /// </summary>
        public string DefaultFormatExtension { get; set; }

        /// <summary>
        /// JPG can't be transparent
        /// </summary>
        public Color JPGTransparentColor { get; set; }

        public MITEBEX_ThumbnailFormatList DefaultFormats
        {
            get { return _defaultFormats; }

            set { _defaultFormats = value; }
        }

        public void GenerateJPGThumbnail(FileInfo src, FileInfo dst, Color backColor, Size newSize)
        {
            // Disposing the loaded image after the thumbnail is written releases the source file,
            // which Image.FromFile keeps open while the image lives.
            using (Image img = Image.FromFile(src.FullName))
            {
                GenerateJPGThumbnail(img, dst, backColor, newSize);
            }
        }

        public void GenerateJPGThumbnail(Image srcImg, FileInfo dst, Color backColor, Size newSize)
        {
            Color colr = backColor;

            //if the passing color is transparent we
            //have to replace it with the default
            //background color for J PEG pictures because
            //they cannot deal with transparency.
            if (colr.A != 255)
            {
                colr = this.JPGTransparentColor;
            }

            // Resampling keeps the aspect ratio: a 400x300 source into 200x200 becomes 200x150,
            // drawn at y 25 on a background filled with colr. A zero width or height, or a size
            // equal to the source's, returns a clone instead.
            using (Bitmap bmp = MITEBEX_HelperDrawing.ResampleImageToFitToNewSize(srcImg, colr, newSize))
            {
                try
                {
                    using (FileStream fs = new FileStream(dst.FullName, FileMode.Create))
                    {
                        bmp.SaveJPG(fs, JPGQualityLevel);
                    }
                }
                catch (Exception x)
                {
                    _log.Error("GenerateJPGThumbnail", x);
                    // The failure is logged, then a second save through Image.Save with the
                    // built-in JPEG encoder and no quality setting is tried; if that also fails,
                    // the exception propagates.
                    bmp.Save(dst.FullName, ImageFormat.Jpeg);
                }
            }
        }

        public void GeneratePNGThumbnail(FileInfo src, FileInfo dst, Color backColor, Size newSize)
        {
            using (Image img = Image.FromFile(src.FullName))
            {
                GeneratePNGThumbnail(img, dst, backColor, newSize);
            }
        }

        public void GenerateThumbnail(FileInfo src, FileInfo dst, Color backColor, Size newSize)
        {
            using (Image img = Image.FromFile(src.FullName))
            {
                // FileInfo.Extension includes the dot and is lower-cased here, so ".JPG" and
                // ".jpeg" write JPEG, while ".png", any other extension and no extension write
                // PNG.
                switch (dst.Extension.ToLower())
                {
                    case ".jpg":
                    case ".jpeg"://JPEG -which is the same because Windows just try to guess the type !-
                        GenerateJPGThumbnail(img, dst, backColor, newSize);
                        break;

                    case ".png":
                        GeneratePNGThumbnail(img, dst, backColor, newSize);
                        break;

                    default:
                        GeneratePNGThumbnail(img, dst, backColor, newSize);
                        break;
                }
            }
        }

        public void GenerateThumbnail(
            Image srcImg, 
            FileInfo dst, 
            Color backColor, 
            Size newSize)
        {
            // Same extension rule as the file overload, for an image already in memory; srcImg is
            // not disposed here.
            switch (dst.Extension.ToLower())
            {
                case ".jpg":
                case ".jpeg":
                    GenerateJPGThumbnail(srcImg, dst, backColor, newSize);
                    break;

                case ".png":
                    GeneratePNGThumbnail(srcImg, dst, backColor, newSize);
                    break;

                default:
                    GeneratePNGThumbnail(srcImg, dst, backColor, newSize);
                    break;
            }
        }

        public void GeneratePNGThumbnail(Image srcImg, FileInfo dst, Color backColor, Size newSize)
        {
            using (Bitmap bmp = MITEBEX_HelperDrawing.ResampleImageToFitToNewSize(srcImg, backColor, newSize))
            {
                try
                {
                    bmp.SavePNG(dst.FullName);
                }
                catch (Exception x)
                {
                    _log.Error("GeneratePNGThumbnail", x);
                    // On failure the error is logged and one more save through Image.Save is
                    // attempted; a second failure propagates.
                    bmp.Save(dst.FullName, ImageFormat.Jpeg);
                }
            }
        }

        public void GeneratePNGThumbnail(Image srcImg, Stream dst, Color backColor, Size newSize)
        {
            using (Bitmap bmp = MITEBEX_HelperDrawing.ResampleImageToFitToNewSize(srcImg, backColor, newSize))
            {
                bmp.SavePNG(dst);
            }
        }

        public void GenerateJPGThumbnail(Image srcImg, Stream dst, Color backColor, Size newSize)
        {
            // Same opacity rule as the file overload; backColor is a struct copy, so the caller's
            // value is unchanged.
            if (backColor.A != 255)
            {
                backColor = this.JPGTransparentColor;
            }

            using (Bitmap bmp = MITEBEX_HelperDrawing.ResampleImageToFitToNewSize(srcImg, backColor, newSize))
            {
                bmp.SaveJPG(dst, JPGQualityLevel);
            }
        }

        public void GenerateThumbnail(Image srcImg, Stream dst, Color backColor, Size newSize)
        {
            // The choice follows DefaultFormatExtension, compared case-sensitively, not a file
            // name; a null value before FromXmlNode runs, or any unknown value, falls to the
            // default branch and writes JPEG.
            switch (DefaultFormatExtension)
            {
                case ".jpg":
                case ".jpeg":
                    GenerateJPGThumbnail(srcImg, dst, backColor, newSize);
                    break;

                case ".png":
                    GeneratePNGThumbnail(srcImg, dst, backColor, newSize);
                    break;

                default:
                    GenerateJPGThumbnail(srcImg, dst, backColor, newSize);
                    break;
            }
        }

        public void GeneratePNGThumbnail(Image srcImg, out byte[] content, Color backColor, Size newSize)
        {
            using (MemoryStream strm = new MemoryStream())
            {
                this.GeneratePNGThumbnail(srcImg, strm, backColor, newSize);
                // ToArray copies every byte written, whatever the stream's current position.
                content = strm.ToArray();
            }
        }

        /// <summary>
        /// Returns the name of the subsystem
        /// </summary>
        public override string Name
        {
            get { return "Thumbnail generator service"; }
        }

        public bool IsFormatSupported(string extension)
        {
            // Extensions must include the dot, so "jpg" returns false while ".JPG" returns true
            // after lower-casing.
            if (!extension.HasReadableContent())
                return false;

            string lowerExt = extension.ToLower();

            return lowerExt == ".jpg" ||
                lowerExt == ".png" ||
                lowerExt == ".jpeg";
        }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            // The four settings are written after the base content, and FromXmlNode reads them
            // back under the same element names.
            SerializationProcessor.SerializeIntoXmlNode_IXmlSerializable(parentNode, DefaultFormats, "defaultFormats");
            SerializationProcessor.SerializeIntoXmlNode_Int32(parentNode, JPGQualityLevel, "JPGQualityLevel");
            SerializationProcessor.SerializeIntoXmlNode(parentNode, JPGTransparentColor, "JPGTransparentColor");
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, DefaultFormatExtension, "defaultFormatExtension");
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);

            // Each setting has its own fallback when its element is missing: an empty format list,
            // quality 100, white and ".jpg".
            this.DefaultFormats = SerializationProcessor.FromParentXmlNode_IXmlDeserializable<MITEBEX_ThumbnailFormatList>(
                nodo, "defaultFormats", new MITEBEX_ThumbnailFormatList());

            this.JPGQualityLevel = SerializationProcessor.FromParentXmlNode_Int32(nodo, "JPGQualityLevel", 100);
            // Until this runs, JPGTransparentColor holds the default Color value, whose alpha is
            // 0.
            this.JPGTransparentColor = SerializationProcessor.FromParentXmlNode<Color>(nodo, this.JPGTransparentColor, "JPGTransparentColor", Color.White);
            this.DefaultFormatExtension = SerializationProcessor.FromParentXmlNode_String(nodo, "defaultFormatExtension", ".jpg");
        }
    }
}
