/*
 * Turns parallel X/Y integer arrays into points or into pixels drawn on a bitmap, and computes
 * image sizes. The first count entries of each array pair up as points, so both arrays need at
 * least that many entries or indexing throws. The bitmap-returning DrawPixels sizes a new bitmap
 * with GetImageSize so every point fits, then delegates to the drawing overload. ExpandToBound
 * scales a size to fit a box while keeping its aspect ratio.
 */
using System;
using System.Drawing;
using System.Windows.Forms;


namespace Due.Utils
{
    public static class Due_2DGraphicsUtils
    {

        #region Conversion methods

        public static Point[] GetCoordinates(int coordinatesCount,
                                             int[] xCoordinates,
                                             int[] yCoordinates)
        {
            if (xCoordinates == null)
                throw new ArgumentNullException("xCoordinates", "Cannot get coordinates from a null X data array");

            if (yCoordinates == null)
                throw new ArgumentNullException("yCoordinates", "Cannot get coordinates from a null Y data array");


            // Point is a struct, so fields of array elements can be assigned in place; a negative
            // count throws when the array is created.
            var sourcePt = new Point[coordinatesCount];
            for (int i = 0; i < coordinatesCount; i++)
            {
                sourcePt[i].X = xCoordinates[i];
                sourcePt[i].Y = yCoordinates[i];
            }
            return sourcePt;
        }

        #endregion

        #region Draw methods

        public static void DrawPixels(int pixelCount,
                                      int[] xCoordinates,
                                      int[] yCoordinates,
                                      Bitmap bmp,
                                      Color color)
        {

            if (xCoordinates == null)
                throw new ArgumentNullException("xCoordinates", "Cannot draw pixels from a null X data array");

            if (yCoordinates == null)
                throw new ArgumentNullException("yCoordinates", "Cannot draw pixels from a null Y data array");

            if (bmp == null)
                throw new ArgumentNullException("bitmap", "Cannot draw pixels on a null bitmap");


            for (int i = 0; i < pixelCount; i++)
            {
                var posx = (int)xCoordinates[i];
                var posy = (int)yCoordinates[i];
                // The caller must keep every coordinate inside the bitmap, since SetPixel rejects
                // positions outside it.
                bmp.SetPixel(posx, posy, color);
            }
        }

        public static Bitmap DrawPixels(int pixelCount,
                                        int[] xCoordinates,
                                        int[] yCoordinates,
                                        Color color)
        {

            if (xCoordinates == null)
                throw new ArgumentNullException("xCoordinates", "Cannot draw pixels from a null X data array");

            if (yCoordinates == null)
                throw new ArgumentNullException("yCoordinates", "Cannot draw pixels from a null Y data array");


            var sizeImage = GetImageSize(pixelCount, xCoordinates, yCoordinates);

            // Math.Max keeps both sides at least 1 because a Bitmap cannot have a zero dimension.
            // A pixelCount of 0 gives a 0x0 size and so a 1x1 bitmap.
            var bmp = new Bitmap(Math.Max(1, sizeImage.Width), Math.Max(1, sizeImage.Height));

            DrawPixels(pixelCount, xCoordinates, yCoordinates, bmp, color);

            return bmp;
        }

        #endregion

        #region Information

        /// <summary>
        /// 
        ///  <remarks>Lavorando con delle strutture dati si assume che siano nel range
        ///           [0,pixelCount) che corrispondono alle dimensioni effettive [width x height]
        ///           pertanto: le dimensioni della larghezza dell'immagine è max(xCoordinates[i])+1 
        ///           e dimensioni dell'altezza è max(yCoordinates[i])+1
        ///  </remarks>
        /// </summary>
        /// <param name="pixelCount"></param>
        /// <param name="xCoordinates"></param>
        /// <param name="yCoordinates"></param>
        /// <returns></returns>
        public static Size GetImageSize(int pixelCount,
                                        int[] xCoordinates,
                                        int[] yCoordinates)
        {
            if (xCoordinates == null)
                throw new ArgumentNullException("xCoordinates", "Cannot get the image size from a null X data array");

            if (yCoordinates == null)
                throw new ArgumentNullException("yCoordinates", "Cannotget the image size from a null Y data array");


            // Starting from 0x0 means negative coordinates never enlarge the size.
            var sizeImage = new Size(0, 0);

            for (int i = 0; i < pixelCount; i++)
            {
                int posx = xCoordinates[i];
                int posy = yCoordinates[i];

                // Width becomes the largest x plus one, because a pixel at x needs x+1 columns.
                // For example, x values 3, 7 and 2 give width 8.
                if (posx >= sizeImage.Width)
                    sizeImage.Width = posx + 1;
                if (posy >= sizeImage.Height)
                    sizeImage.Height = posy + 1;
            }

            return sizeImage;
        }
        
        /// <summary>
        /// Uses the smaller of the two box-to-image ratios so the result fits in both dimensions.
        /// For example, 400x300 into 500x500 gives ratios 1.25 and 1.67, so the result is 500x375.
        /// It also shrinks: 800x400 into 400x400 gives 400x200. A zero image side leaves that ratio
        /// at 0, so the minimum makes the result 0x0.
        /// </summary>
        public static Size ExpandToBound(Size image, Size boundingBox)
        {
            double ratiow = 0;
            double ratioh = 0;

            if (image.Width != 0)
                ratiow = (double)boundingBox.Width / image.Width;
            if (image.Height != 0)
                ratioh = (double)boundingBox.Height / image.Height;

            double ratio = Math.Min(ratiow, ratioh);

            // The casts drop fractions. For example, 4x3 into 10x10 uses ratio 2.5 and gives 10x7,
            // not 10x8.
            var rectRatio = new Size((int)(image.Width * ratio),
                                (int)(image.Height * ratio));

            return rectRatio;
        }

        #endregion
    }
}
