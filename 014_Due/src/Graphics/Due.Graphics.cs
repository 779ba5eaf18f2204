/*
 * Declares an image contract exposing a bitmap, a point array and byte serialization.
 */
using Due.Graphics;
using System.Drawing;

namespace Due.Graphics {
  public interface Due_IVectorialImage {
    Bitmap Bmp { get; }
    Point[] Pixels { get; }
    byte[] ToBytesDescriptor();
  }

}
