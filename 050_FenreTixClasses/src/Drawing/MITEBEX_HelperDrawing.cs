using System.Windows.Forms;
using System.IO;
using System.Drawing;
using System;
using System.Drawing.Imaging;

using FenreTix.Classes.Codes;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Drawing
{
    public static class MITEBEX_HelperDrawing
    {
        /// <summary>
        /// Resample the given image to fit the current 
        /// primary screen dimensions by keepin its aspect ratio
        /// </summary>
        /// <param name="sourceImg"></param>
        /// <param name="backColor"></param>
        /// <returns>Null if the given image is null</returns>
        public static Image ResampleImageToFitToScreenSize(
            this Image sourceImg, 
            Color backColor)
        {
            if (sourceImg == null)
                return null;

            Size newSize = new Size(
                Screen.PrimaryScreen.Bounds.Width,
                Screen.PrimaryScreen.Bounds.Height);

            return ResampleImageToFitToNewSize(sourceImg, backColor, newSize);
        }

        /// <summary>
        /// Resizes the image but keeping the aspect ratio against the
        /// new size given
        /// </summary>
        /// <param name="sourceImg"></param>
        /// <param name="newSize"></param>
        /// <returns> </returns>
        public static Bitmap ResampleImageToFitToNewSize(
            this Image sourceImg, 
            Color backColor,
            Size newSize)
        {
            if (sourceImg == null)
                return null;

            if (newSize.Width == 0 || newSize.Height == 0 ||
                newSize.Width == sourceImg.Width && newSize.Height == sourceImg.Height)
                return sourceImg.Clone() as Bitmap;

            Size newImgSize = FitTargetInSource(sourceImg.Size, newSize);

            Bitmap bmp = new Bitmap(newSize.Width, newSize.Height);
            Graphics gph = Graphics.FromImage(bmp);

            SolidBrush br = new SolidBrush(backColor);
            gph.FillRectangle(br, 0, 0, bmp.Width, bmp.Height);

            br.Dispose();

            gph.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
            gph.DrawImage(sourceImg,
                System.Math.Abs(newSize.Width - newImgSize.Width) / 2,
                System.Math.Abs(newSize.Height - newImgSize.Height) / 2,
                newImgSize.Width,
                newImgSize.Height);

            gph.Dispose();

            return bmp;
        }

        public static Size FitTargetInSource(Size source, Size target)
        {
            Size toRet = new Size();
            
            //first try to fit the width
            if ((float)source.Height / (float)target.Height <= (float)source.Width / (float)target.Width)
            {
                toRet.Width = target.Width;
                toRet.Height = (int)((float)target.Width / (float)source.Width * (float)source.Height);
            }
            else//this is the case when we have to fit the height
            {
                toRet.Width = (int)((float)target.Height / (float)source.Height * (float)source.Width);
                toRet.Height = target.Height;
            }

            return toRet;
        }

        /// <summary>
        /// Returns an array of bytes containing the result of
        /// saving the given bitmap with the given image format
        /// </summary>
        /// <param name="img"></param>
        /// <returns></returns>
        public static byte[] ToBytes(
            this Image img, ImageFormat imageFormat)
        {
            using (MemoryStream strm = new MemoryStream())
            {
                img.Save(strm, imageFormat);

                return strm.ToArray();
            }
        }
    }
}
