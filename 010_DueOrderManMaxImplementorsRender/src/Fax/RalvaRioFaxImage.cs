/*
 * Converts fax coordinate data into a bitmap and into a byte descriptor. Initialize keeps the
 * point list and draws the bitmap in the fore colour. Each longer overload calls the shorter one,
 * then crops to non-background content and then resizes. The flips mirror the bitmap in place.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

using Due.Graphics;
using Due.Utils;

using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.Fax
{
	public class RalvaRioFaxImage : Due_IVectorialImage
	{
		private Color _backgroundColor = Color.FromArgb(0,0,0,0);
		private Color _foreColor = Color.Black;
		
		private Bitmap _bmp;
		private Point[] _pixels;

		public Color ForeColor 
		{ 
			get { return _foreColor; } 
			set { _foreColor = value; } 
		}

		public Color BackgroundColor
		{
			get { return _backgroundColor; }
			set { _backgroundColor = value; }
		}

		public Bitmap Bmp
		{
			get { return _bmp; }
		}

		public Point[] Pixels
		{
			get { return _pixels; }
		}

		public void Initialize(IFAXData data, int pixelCount)
		{
			if (data == null)
				throw new ArgumentNullException("data", "Cannot initialize using a null data descriptor");

			_bmp = null;
			_pixels = null;

			int[] x = (int[])data.GetFAXCoordinatesX();
			int[] y = (int[])data.GetFAXCoordinatesY();

			_pixels = Due_2DGraphicsUtils.GetCoordinates(pixelCount, x, y);

			// A pixel count of zero or less leaves the bitmap null, and the crop, resize and flip
			// steps then skip.
			if (pixelCount > 0)
				_bmp = Due_2DGraphicsUtils.DrawPixels(pixelCount, x, y, _foreColor);
		}

		public void Initialize(IFAXData data, int pixelCount, bool crop)
		{
			Initialize(data, pixelCount);

			if (_bmp == null)
				return;

			if(crop)
				_bmp = Due_2DGraphicsUtils.CropToVisibleContent(_bmp, _backgroundColor);
		}

		public void Initialize(IFAXData data, int pixelCount, bool crop, int resampleWidth, int resampleHeight)
		{
			Initialize(data, pixelCount, crop);

			if (_bmp == null)
				return;

			_bmp = Due_2DGraphicsUtils.Resize(_bmp, resampleWidth, resampleHeight);
		}

		public void FlipX()
		{
			if (_bmp == null)
				return;

			_bmp.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipX);
		}

		public void FlipY()
		{
			if (_bmp == null)
				return;

			// Rotating 180 degrees and then flipping on X gives a vertical mirror.
			_bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX);
		}

		/// <summary>
		/// Yields width, height, then an x,y pair for each non-background pixel, scanning column by
		/// column, with each value cast to one byte; a 2x2 bitmap with only (1,0) set gives 2, 2,
		/// 1, 0.
		/// </summary>
		public byte[] ToBytesDescriptor()
		{
			List<byte> list = new List<byte>();
			list.Add((byte)_bmp.Width);
			list.Add((byte)_bmp.Height);

			// scan for pixels
			for (int i = 0; i < _bmp.Width; i++)
			{
				for (int j = 0; j < _bmp.Height; j++)
				{
					Color color = _bmp.GetPixel(i, j);
					if(color != _backgroundColor)
					{
						list.Add((byte)i);
						list.Add((byte)j);
					}
				}
			}

			return list.ToArray();
		}
	}
}
