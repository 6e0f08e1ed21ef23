// Part of the stand-ins for the imaging SDK: pixel access for the image operations, on 24-bit
// copies, and the way back to 1-bit and 8-bit images.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace Stubs
{
	public static class Pixels
	{
		/// <summary>The grey level (0..255) of every pixel, [y, x].</summary>
		public static byte[,] Grey(Bitmap image)
		{
			using (var rgb = Dibs.To24(image))
			{
				var data = rgb.LockBits(new Rectangle(0, 0, rgb.Width, rgb.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
				var row = new byte[data.Stride];
				var grey = new byte[rgb.Height, rgb.Width];
				for (int y = 0; y < rgb.Height; y++)
				{
					Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length);
					for (int x = 0; x < rgb.Width; x++)
						grey[y, x] = (byte)((row[3 * x + 2] * 30 + row[3 * x + 1] * 59 + row[3 * x] * 11) / 100);
				}
				rgb.UnlockBits(data);
				return grey;
			}
		}

		/// <summary>An 8-bit grey image of the levels.</summary>
		public static Bitmap GreyImage(byte[,] grey, float dpiX = 96, float dpiY = 96)
		{
			int height = grey.GetLength(0), width = grey.GetLength(1);
			var image = new Bitmap(width, height, PixelFormat.Format8bppIndexed);
			image.SetResolution(dpiX, dpiY);
			var palette = image.Palette;
			for (int i = 0; i < 256; i++)
				palette.Entries[i] = Color.FromArgb(i, i, i);
			image.Palette = palette;
			var data = image.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed);
			var row = new byte[data.Stride];
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
					row[x] = grey[y, x];
				Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, row.Length);
			}
			image.UnlockBits(data);
			return image;
		}

		/// <summary>A 1-bit image (palette black, white) with the pixels set where they are true.</summary>
		public static Bitmap BitImage(bool[,] white, float dpiX = 96, float dpiY = 96)
		{
			int height = white.GetLength(0), width = white.GetLength(1);
			var image = new Bitmap(width, height, PixelFormat.Format1bppIndexed);
			image.SetResolution(dpiX, dpiY);
			var palette = image.Palette;
			palette.Entries[0] = Color.Black;
			palette.Entries[1] = Color.White;
			image.Palette = palette;
			var data = image.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed);
			var row = new byte[data.Stride];
			for (int y = 0; y < height; y++)
			{
				Array.Clear(row, 0, row.Length);
				for (int x = 0; x < width; x++)
					if (white[y, x])
						row[x >> 3] |= (byte)(0x80 >> (x & 7));
				Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, row.Length);
			}
			image.UnlockBits(data);
			return image;
		}

		/// <summary>The image as 1-bit: white where its grey level is at least the threshold.</summary>
		public static Bitmap Threshold(Bitmap image, int threshold)
		{
			var grey = Grey(image);
			var white = new bool[grey.GetLength(0), grey.GetLength(1)];
			for (int y = 0; y < grey.GetLength(0); y++)
				for (int x = 0; x < grey.GetLength(1); x++)
					white[y, x] = grey[y, x] >= threshold;
			return BitImage(white, Dibs.Dpi(image).Width, Dibs.Dpi(image).Height);
		}
	}
}
