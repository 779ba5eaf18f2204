/*
 * Turns parallel X and Y integer arrays into points or bitmap pixels, and crops, scales and
 * resizes bitmaps. The point count is passed separately, and both arrays must hold at least that
 * many entries. The DrawPixels overload without a target sizes a new bitmap with GetImageSize and
 * then plots through the other overload. CropToVisibleContent finds the bounding box of
 * non-background pixels and hands it to Crop.
 */
using System;
using System.Drawing;


namespace Due.Utils
{
    public static class Due_2DGraphicsUtils
    {
        /// <summary>
        /// Returns an array of oint by joining the X and Y coordinates
        /// </summary>
        public static Point[] GetCoordinates(int coordinatesCount, int[] xCoordinates, int[] yCoordinates)
        {
            if (xCoordinates == null)
                throw new ArgumentNullException("xCoordinates", "Cannot get coordinates from a null X data array");

            if (yCoordinates == null)
                throw new ArgumentNullException("yCoordinates", "Cannot get coordinates from a null Y data array");

            // Point is a struct, but array elements are variables, so X and Y are written in
            // place. A count larger than either array throws IndexOutOfRangeException, and a
            // negative count makes the allocation throw OverflowException.
            Point[] retVal = new Point[coordinatesCount];

            for (int i = 0; i < coordinatesCount; i++)
            {
                retVal[i].X = xCoordinates[i];
                retVal[i].Y = yCoordinates[i];
            }

            return retVal;
        }

        /// <summary>
        /// Draw a series of dots on a given bitmap
        /// </summary>
        public static void DrawPixels(int pixelCount, int[] xCoordinates, int[] yCoordinates, Bitmap bmp, Color color)
        {
            if (xCoordinates == null)
                throw new ArgumentNullException("xCoordinates", "Cannot draw pixels from a null X data array");

            if (yCoordinates == null)
                throw new ArgumentNullException("yCoordinates", "Cannot draw pixels from a null Y data array");

            if (bmp == null)
                throw new ArgumentNullException("bitmap", "Cannot draw pixels on a null bitmap");

            // disegno
            for (int i = 0; i < pixelCount; i++)
            {
                int x = xCoordinates[i];
                int y = yCoordinates[i];

                // SetPixel throws ArgumentOutOfRangeException for any coordinate outside the
                // bitmap, including a negative one. Pixels drawn before that point stay drawn.
                bmp.SetPixel(x,y, color);
            }
        }

        public static Bitmap DrawPixels
            (int pixelCount, int[] xCoordinates, int[] yCoordinates, Color color)
        {
            if (xCoordinates == null)
                throw new ArgumentNullException("xCoordinates", "Cannot draw pixels from a null X data array");

            if (yCoordinates == null)
                throw new ArgumentNullException("yCoordinates", "Cannot draw pixels from a null Y data array");

            // calcolo la dimensione dell'immagine
            Size imageSize = GetImageSize(pixelCount, xCoordinates, yCoordinates);

            // genero la nmz bitmap
            Bitmap retVal = new Bitmap(Math.Max(1, imageSize.Width), Math.Max(1, imageSize.Height));

            // disegno pixel
            DrawPixels(pixelCount, xCoordinates, yCoordinates, retVal, color);

            // ritorno
            return retVal;
        }

        public static Bitmap Crop
            (Bitmap bitmap, int cropX, int cropY, int cropWidth, int cropHeight)
        {
            if (bitmap == null)
                throw new ArgumentNullException("bitmap", "Cannot crop a null bitmap");

            Rectangle croppingBound = new Rectangle(cropX, cropY, cropWidth, cropHeight);

            //create the new bitmap
            Bitmap croppedBitmap = bitmap.Clone(croppingBound, bitmap.PixelFormat);

            return croppedBitmap;
        }

        public static Bitmap CropToVisibleContent
            (Bitmap bitmap, Color backGroundColor)
        {
            if (bitmap == null)
                throw new ArgumentNullException("bitmap", "Cannot crop to visible content using a null bitmap");

            // inzializzo i limiti
            int minX = int.MaxValue;
            int minY = int.MaxValue;
            // maxX and maxY can start at 0 because every content pixel has coordinates of at least
            // 0. minX and minY start at int.MaxValue, so the first content pixel sets them.
            int maxX = 0;
            int maxY = 0;

            bool hasContent = false;

            // scorro tutti i pixel
            for (int x = 0; x < bitmap.Width; x++)
            {
                for (int y = 0; y < bitmap.Height; y++)
                {
                    Color c = bitmap.GetPixel(x,y);

                    // Colors are compared by ARGB value, so alpha counts. Calling GetPixel on
                    // every pixel makes the cost grow with width times height.
                    if (c.ToArgb() != backGroundColor.ToArgb())
                    {
                        hasContent = true;

                        if (minX > x)
                            minX = x;

                        if (minY > y)
                            minY = y;

                        if (maxX < x)
                            maxX = x;

                        if (maxY < y)
                            maxY = y;
                    }
                }
            }

            // se non c'è alcun contenuto
            if (!hasContent)
                return null;

            // ritaglio sul contenuto visibile
            return Crop(bitmap, minX, minY, (maxX-minX)+1, (maxY-minY)+1);
        }

        public static Size GetImageSize(int pixelCount, int[] xCoordinates, int[] yCoordinates)
        {
            if (xCoordinates == null)
                throw new ArgumentNullException("xCoordinates", "Cannot get the image size from a null X data array");

            if (yCoordinates == null)
                throw new ArgumentNullException("yCoordinates", "Cannotget the image size from a null Y data array");

            // Each side is one more than the largest coordinate on that axis, so points (0, 0) and
            // (3, 5) give 4 by 6. Negative coordinates never enlarge the size.
            Size retVal = new Size(0, 0);

            for (int i = 0; i < pixelCount; i++)
            {
                int x = xCoordinates[i];
                int y = yCoordinates[i];
                
                // calcolo il massimo delle coordinate X
                if (x >= retVal.Width)
                    retVal.Width = x+1;

                // calcolo il massimo delle coordinate Y
                if (y >= retVal.Height)
                    retVal.Height = y+1;
            }

            return retVal;
        }

        public static Size ExpandToBound(Size image, Size boundingBox)
        {
            double ratioW = 0;
            double ratioH = 0;

            if (image.Width != 0)
                ratioW = (double)boundingBox.Width / (double)image.Width;

            if (image.Height != 0)
                ratioH = (double)boundingBox.Height / (double)image.Height;

            // The smaller ratio makes the result fit the box while keeping the aspect ratio,
            // enlarging or shrinking as needed. For example, 200 by 100 in a 400 by 400 box gives
            // ratios 2 and 4, so the result is 400 by 200. A zero side leaves its ratio at 0,
            // which yields 0 by 0.
            double ratio = Math.Min(ratioW, ratioH);

            Size retVal = new Size(
                (int)(((double)image.Width) * ratio),
                (int)(((double)image.Height) * ratio)
                );

            return retVal;
        }


        // http://www.devx.com/dotnet/Article/29919/0/page/14
        // http://www.codeproject.com/KB/GDI-plus/CSharpGraphicsProcessing.aspx#image_flipping

        public static Bitmap Resize(Bitmap b, int nWidth, int nHeight)
        {
            // Stretches the whole source to the new size without keeping the aspect ratio. The
            // source is not disposed, and the caller owns the returned bitmap.
            Bitmap result = new Bitmap(nWidth, nHeight);

            using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(result))
                g.DrawImage(b, 0, 0, nWidth, nHeight);

            return result;
        }
    }
}
