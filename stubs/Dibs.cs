// Stand-in for the imaging SDK's DIB handles: a positive number names an in-memory image
// that every stand-in of the process shares; 0 means failure.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;

namespace Stubs
{
	public static class Dibs
	{
		static readonly Dictionary<int, Bitmap> table = new Dictionary<int, Bitmap>();
		static int next = 1;

		/// <summary>Registers the bitmap and returns its handle; null gives 0.</summary>
		public static int Add(Bitmap bitmap)
		{
			if (bitmap == null)
				return 0;
			lock (table)
			{
				table[next] = bitmap;
				return next++;
			}
		}

		public static Bitmap Get(long handle)
		{
			lock (table)
				return table.TryGetValue((int)handle, out Bitmap b) ? b : null;
		}

		public static void Drop(long handle)
		{
			lock (table)
			{
				if (table.TryGetValue((int)handle, out Bitmap b))
				{
					table.Remove((int)handle);
					b.Dispose();
				}
			}
		}

		/// <summary>Bits per pixel of the image, as the SDK's ColorDepth reports it.</summary>
		public static int Depth(Bitmap b)
		{
			return b == null ? 0 : Image.GetPixelFormatSize(b.PixelFormat);
		}

		/// <summary>The image's resolution in dots per inch; 96 where it has none (Mono's new bitmaps).</summary>
		public static SizeF Dpi(Image image)
		{
			return new SizeF(image.HorizontalResolution > 0 ? image.HorizontalResolution : 96, image.VerticalResolution > 0 ? image.VerticalResolution : 96);
		}

		/// <summary>A 24-bit copy, the form every operation draws on.</summary>
		public static Bitmap To24(Image source)
		{
			var copy = new Bitmap(source.Width, source.Height, PixelFormat.Format24bppRgb);
			copy.SetResolution(Dpi(source).Width, Dpi(source).Height);
			using (var g = Graphics.FromImage(copy))
				g.DrawImage(source, 0, 0, source.Width, source.Height);
			return copy;
		}
	}
}
