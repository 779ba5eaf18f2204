/*
 * Reduces bitmaps to four gray levels (or black and white) and packs the result into a byte array:
 * a 10-byte header followed by bit planes. ConvertToGrayScale produces a luminance image.
 * ConvertToFourColorGrayScale and ConvertToOMColor threshold that image into Black, DarkGray,
 * LightGray or White pixels, using fixed levels or an OMColorFilter. ConvertToOMIcon builds on
 * ConvertToOMColor and encodes the exact named colors it wrote into 16-pixel words. Optional
 * gray.bmp and prev.bmp copies are saved beside the calling assembly's first module. Each
 * conversion logs its exception and returns null on failure.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;

namespace GALVONIA.Drawing
{
	/// <summary>
	/// The numeric value of the chosen mode is also written into the icon header's mode field, 0
	/// for BlackAndWhite and 1 for GrayScale.
	/// </summary>
	public enum OMIconColorModes
	{
		BlackAndWhite=0,
		GrayScale
	}

	/// <summary>
	/// converts bitmaps to 4 colors grayscale bitmaps
	/// and opcodes
	/// </summary>
	public class BitmapConverter
	{

		/// <summary>
		/// Holds the thresholds ConvertToOMColor compares against a pixel's packed 24-bit gray
		/// value, checked in the order Black, DarkGray, LightGray. A pixel above all three becomes
		/// white, and White itself is never compared there.
		/// </summary>
		public class OMColorFilter
		{
			private uint _whiteLevel = BitmapConverter._whiteLevel;
			private uint _lightGrayLevel = BitmapConverter._lightGrayLevel;
			private uint _darkGrayLevel = BitmapConverter._darkGrayLevel;
			private uint _blackLevel = BitmapConverter._blackLevel;

			public OMColorFilter()
			{
				_whiteLevel = BitmapConverter._whiteLevel;
				_lightGrayLevel = BitmapConverter._lightGrayLevel;
				_darkGrayLevel = BitmapConverter._darkGrayLevel;
				_blackLevel = BitmapConverter._blackLevel;
			}

			public OMColorFilter(uint white, uint lightGray, uint darkGray, uint black)
			{
				_whiteLevel = white;
				_lightGrayLevel = lightGray;
				_darkGrayLevel = darkGray;
				_blackLevel = black;
			}

			public uint White
			{
				set
				{
					_whiteLevel = value;
				}
				get
				{
					return _whiteLevel;
				}
			}

			public uint LightGray
			{
				set
				{
					_lightGrayLevel = value;
				}
				get
				{
					return _lightGrayLevel;
				}
			}

			public uint DarkGray
			{
				set
				{
					_darkGrayLevel = value;
				}
				get
				{
					return _darkGrayLevel;
				}
			}

			public uint Black
			{
				set
				{
					_blackLevel = value;
				}
				get
				{
					return _blackLevel;
				}
			}
		}

		/// <summary>
		/// Packed RGB gray levels; because a grayscale pixel has equal channels, comparing its
		/// packed value with 0x404040 is the same as comparing its gray level with 64.
		/// </summary>
		private const uint _whiteLevel = 0xFFFFFF;
		private const uint _lightGrayLevel = 0xC0C0C0;
		private const uint _darkGrayLevel = 0x808080;
		private const uint _blackLevel = 0x404040;

		public BitmapConverter()
		{
		}

		/// <summary>
		/// Uses per-pixel luminance with weights 0.3, 0.59 and 0.11, which sum to 1, so the result
		/// stays within 0..255; pure red (255,0,0) gives 76. Returns null on any failure, so
		/// callers must check.
		/// </summary>
		public static System.Drawing.Image ConvertToGrayScale(Bitmap image)
		{
			try
			{
				Bitmap ret = new Bitmap(image.Width, image.Height);
				for (int h=0; h<ret.Height; h++)
				{
					for (int w=0; w<ret.Width; w++)
					{
						Color pix = image.GetPixel(w, h);
						int result = (int)(pix.R * 0.3 + pix.G * 0.59 + pix.B * 0.11 );
						ret.SetPixel(w, h, Color.FromArgb(result, result, result));
					}
				}
				return ret;
			}
			catch(Exception e)
			{
				System.Console.WriteLine("Convert exception: "+e.ToString());
				return null;
			}
		}

		public static System.Drawing.Image ConvertToFourColorGrayScale(string imageFile)
		{
			using (Bitmap source = new Bitmap(imageFile))
			{
				return ConvertToFourColorGrayScale(source, false);
			}
		}

		public static System.Drawing.Image ConvertToFourColorGrayScale(Bitmap image, bool storeGrayScale)
		{
			try
			{
				System.Drawing.Image gray = ConvertToGrayScale(image);
				// Copies the gray result into a fresh Bitmap so the intermediate image can be
				// disposed at once.
				Bitmap colorList = new Bitmap(gray);
				gray.Dispose();
				if(storeGrayScale)
				{
					// Writes gray.bmp next to the calling assembly's first module; BitmapToOMIcon
					// later moves it from that fixed name, so concurrent runs would share it.
					colorList.Save(Path.Combine(Path.GetDirectoryName(Assembly.GetCallingAssembly().GetModules()[0].FullyQualifiedName), "gray.bmp"), ImageFormat.Bmp);
				}

				Bitmap ret = new Bitmap(image.Width, image.Height);
				for (int height=0; height<colorList.Height; height++)
				{
					for (int width=0; width<colorList.Width; width++)
					{
						Color pix = colorList.GetPixel(width, height);
						Color targetColor = Color.White;
						// Drops alpha. Example: gray 100 is 0x646464, above 0x404040 but not above
						// 0x808080, so it becomes DarkGray; levels 0–64 are black, 65–128 dark,
						// 129–192 light, 193+ white.
						uint v = (uint)(pix.ToArgb() & 0xFFFFFF);
						if( v <= _blackLevel )
						{
							targetColor = Color.Black;
						}
						else if( v <= _darkGrayLevel )
						{
							targetColor = Color.DarkGray;
						}
						else if( v <= _lightGrayLevel )
						{
							targetColor = Color.LightGray;
						}
						ret.SetPixel(width, height, targetColor);
					}
				}
				colorList.Dispose();
				return ret;
			}
			catch(Exception e)
			{
				System.Console.WriteLine("ConvertToFourColorGrayScale exception: "+e.ToString());
				return null;
			}
		}

		public static byte[] ConvertToOMIcon(Bitmap image, OMIconColorModes color)
		{
			return ConvertToOMIcon(image, color, false, false);
		}

		/// <summary>
		/// Performs the same thresholding as ConvertToFourColorGrayScale, but with caller-supplied
		/// levels.
		/// </summary>
		public static System.Drawing.Image ConvertToOMColor(Bitmap image, OMColorFilter omColors, bool storeGrayScale)
		{
			try
			{
				System.Drawing.Image gray = ConvertToGrayScale(image);
				Bitmap colorList = new Bitmap(gray);
				gray.Dispose();
				if(storeGrayScale)
				{
					colorList.Save(Path.Combine(Path.GetDirectoryName(Assembly.GetCallingAssembly().GetModules()[0].FullyQualifiedName), "gray.bmp"), ImageFormat.Bmp);
				}

				Bitmap ret = new Bitmap(image.Width, image.Height);
				for (int height=0; height<colorList.Height; height++)
				{
					for (int width=0; width<colorList.Width; width++)
					{
						Color pix = colorList.GetPixel(width, height);
						Color targetColor = Color.White;
						uint v = (uint)(pix.ToArgb() & 0xFFFFFF);
						if( v <= omColors.Black )
						{
							targetColor = Color.Black;
						}
						else if( v <= omColors.DarkGray )
						{
							targetColor = Color.DarkGray;
						}
						else if( v <= omColors.LightGray )
						{
							targetColor = Color.LightGray;
						}
						ret.SetPixel(width, height, targetColor);
					}
				}
				colorList.Dispose();
				return ret;
			}
			catch(Exception e)
			{
				System.Console.WriteLine("ConvertToOMColor exception: "+e.ToString());
				return null;
			}
		}

		public static byte[] ConvertToOMIcon(Bitmap image, OMIconColorModes color, bool storePreview, bool storeGrayScale)
		{
			try 
			{
				OMColorFilter OMColors;
				if(color == OMIconColorModes.GrayScale)
				{
					OMColors = new OMColorFilter();
				}
				else
				{
					// For black and white, Black is 0xC0C0C0, so gray levels up to 192 turn black.
					// DarkGray and LightGray of 0 can never match a value already above 0xC0C0C0,
					// so everything else is white.
					OMColors = new OMColorFilter(_whiteLevel, 0, 0, _lightGrayLevel);
				}
				System.Drawing.Image omImage = ConvertToOMColor(image, OMColors, storeGrayScale);
				Bitmap preview = new Bitmap(omImage);
				omImage.Dispose();
				if(storePreview)
				{
					preview.Save(Path.Combine(Path.GetDirectoryName(Assembly.GetCallingAssembly().GetModules()[0].FullyQualifiedName), "prev.bmp"), ImageFormat.Bmp);
				}
				int width = preview.Width;
				int height = preview.Height;
				int mode = (int)color;
				int repeat = 0;
				int startline = 0;
				// Number of 16-pixel strips, rounded up: width 20 gives 1, then the remainder
				// check raises it to 2.
				int slice = width / 16;
				int vheight = height;
				if((width % 16) != 0)
				{
					slice++;
				}
				// Each strip row takes one 16-bit word per plane. Example: width 20, height 10 in
				// gray mode gives 2*2*20 = 80 bytes, plus the 10-byte header, 90 in all.
				int size = (color==OMIconColorModes.GrayScale)?(slice*2*(vheight*2)):(slice*2*vheight);
			
				byte[] bytes = new byte[size + 10]; //size+header

				// The header holds five 16-bit little-endian fields: width, height, mode, repeat
				// and startline, the last two always zero here.
				int c=0;
				bytes[c++] = (byte)width;
				bytes[c++] = (byte)((uint)width >> 8);
				bytes[c++] = (byte)height;
				bytes[c++] = (byte)((uint)height >> 8);
				bytes[c++] = (byte)mode;
				bytes[c++] = (byte)((uint)mode >> 8);
				bytes[c++] = (byte)repeat;
				bytes[c++] = (byte)((uint)repeat >> 8);
				bytes[c++] = (byte)startline;
				bytes[c++] = (byte)((uint)startline >> 8);

				// Data is laid out strip by strip: every row of the leftmost 16-pixel column
				// first, then the next column.
				for(int _x=0; _x<preview.Width; _x+=16)
				{
					for(int _y=0; _y<preview.Height; _y++)
					{
						// The leftmost pixel of a strip maps to bit 15 (0x8000); halving moves one
						// bit right per pixel.
						int bit0=0, bit1=0, current = 0x8000;
						int max = 16;
						// In the last partial strip only the remaining pixels are read, and the
						// unused low bits stay 0; width 20 leaves 4 pixels, filling bits 15–12.
						if(((preview.Width) - _x) < 16)
						{
							max = (preview.Width) - _x;
						}
						for(int width2=0; width2<max; width2++)
						{
							Color pix = preview.GetPixel(_x + width2, _y);
							// Black sets both planes, DarkGray only bit0 and LightGray only bit1.
							// White, or any other color, sets neither.
							if(pix.ToArgb() == Color.Black.ToArgb())
							{
								bit0 |= current;
								bit1 |= current;
							}
							else if(pix.ToArgb() == Color.DarkGray.ToArgb())
							{
								bit0 |= current;
							}
							else if(pix.ToArgb() == Color.LightGray.ToArgb())
							{
								bit1 |= current;
							}
							current /= 2;
						}
					
						// In black-and-white mode any non-white pixel marks bit0, and only that
						// one word per row is stored.
						if (color == OMIconColorModes.BlackAndWhite)
						{
							bit0 |= bit1;
						} 
						bytes[c++] = (byte)(bit0);
						bytes[c++] = (byte)((uint)bit0 >> 8);
						if(color == OMIconColorModes.GrayScale)
						{
							bytes[c++] = (byte)(bit1);
							bytes[c++] = (byte)((uint)bit1 >> 8);
						}
					}
				}
				preview.Dispose();
				return bytes;
			}
			catch (Exception e)
			{
				System.Console.WriteLine("ConvertToOMIcon exception: "+e.ToString());
				return null;
			}
		}
	}
}
