// Stand-in for the imaging SDK's DIB object (ProgId BIDIB.BIDIBCtrl.1): loads and saves
// bitmaps and works on them. Every operation returns a new DIB handle, 0 on failure.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

namespace Stubs
{
	[ComVisible(true), ProgId("BIDIB.BIDIBCtrl.1")]
	public partial class BIDIBCtrl
	{
		/// <summary>Reads a picture file through a stream (paths may hold backslashes), in its own depth; null when it is none.</summary>
		public static Bitmap Read(string file)
		{
			try
			{
				using (var stream = File.OpenRead(file))
				using (var image = (Bitmap)Image.FromStream(stream))
					return image.Clone(new Rectangle(0, 0, image.Width, image.Height), image.PixelFormat);
			}
			catch (Exception)
			{
				return null;
			}
		}

		static int Make(long hDib, Func<Bitmap, Bitmap> operation)
		{
			var image = Dibs.Get(hDib);
			return image == null ? 0 : Dibs.Add(operation(image));
		}

		public int LoadDIBFromFile(string file)
		{
			return Dibs.Add(Read(file));
		}

		/// <summary>Page n of a TIFF file, or a BMP, JPEG or GIF picture.</summary>
		public int LoadImageIntoDIB(string file, int page)
		{
			try
			{
				var bytes = File.ReadAllBytes(file);
				if (bytes.Length > 4 && (bytes[0] == 'I' || bytes[0] == 'M') && bytes[0] == bytes[1])
					return Dibs.Add(TiffPages.Decode(bytes, page));
			}
			catch (Exception)
			{
				return 0;
			}
			return LoadDIBFromFile(file);
		}

		public int GetBMPBitDepth(string file)
		{
			try
			{
				using (var reader = new BinaryReader(File.OpenRead(file)))
				{
					reader.BaseStream.Position = 28;
					return reader.ReadInt16();
				}
			}
			catch (Exception)
			{
				return 0;
			}
		}

		/// <summary>A 32-bit BMP with its fourth byte kept, which Image.FromStream may drop.</summary>
		public int Load32BitDIB(string file)
		{
			try
			{
				var bytes = File.ReadAllBytes(file);
				int offset = BitConverter.ToInt32(bytes, 10), width = BitConverter.ToInt32(bytes, 18), height = BitConverter.ToInt32(bytes, 22);
				var image = new Bitmap(width, Math.Abs(height), PixelFormat.Format32bppArgb);
				var data = image.LockBits(new Rectangle(0, 0, width, Math.Abs(height)), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
				for (int y = 0; y < Math.Abs(height); y++)
					Marshal.Copy(bytes, offset + (height > 0 ? Math.Abs(height) - 1 - y : y) * width * 4, data.Scan0 + y * data.Stride, width * 4);
				image.UnlockBits(data);
				return Dibs.Add(image);
			}
			catch (Exception)
			{
				return 0;
			}
		}

		public int Convert32BitDIBTo24Bit(int hDib) { return Make(hDib, Dibs.To24); }

		/// <summary>Writes a BMP in the image's own depth.</summary>
		public bool SaveDIB(string file, int hDib)
		{
			var image = Dibs.Get(hDib);
			if (image == null)
				return false;
			using (var stream = File.Create(file))
				image.Save(stream, ImageFormat.Bmp);
			return true;
		}

		/// <summary>Writes a 32-bit BMP: the image hDib32 as it is, else hDib with an opaque fourth byte.</summary>
		public bool Save32BitDIB(string file, int hDib, int hDib32)
		{
			var image = Dibs.Get(hDib32) ?? Dibs.Get(hDib);
			if (image == null)
				return false;
			int width = image.Width, height = image.Height;
			var pixels = new byte[width * height * 4];
			using (var copy = image.PixelFormat == PixelFormat.Format32bppArgb ? (Bitmap)image.Clone() : image.Clone(new Rectangle(0, 0, width, height), PixelFormat.Format32bppArgb))
			{
				var data = copy.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
				for (int y = 0; y < height; y++)
					Marshal.Copy(data.Scan0 + y * data.Stride, pixels, (height - 1 - y) * width * 4, width * 4);
				copy.UnlockBits(data);
			}
			using (var writer = new BinaryWriter(File.Create(file)))
			{
				writer.Write((byte)'B'); writer.Write((byte)'M');
				writer.Write(54 + pixels.Length); writer.Write(0); writer.Write(54);
				writer.Write(40); writer.Write(width); writer.Write(height); writer.Write((short)1); writer.Write((short)32);
				writer.Write(0); writer.Write(pixels.Length); writer.Write(2835); writer.Write(2835); writer.Write(0); writer.Write(0);
				writer.Write(pixels);
			}
			return true;
		}

		static Bitmap Turned(Bitmap image, RotateFlipType how)
		{
			var copy = (Bitmap)image.Clone();
			copy.RotateFlip(how);
			return copy;
		}

		public int RotateDIB90(int hDib) { return Make(hDib, b => Turned(b, RotateFlipType.Rotate90FlipNone)); }
		public int RotateDIB180(int hDib) { return Make(hDib, b => Turned(b, RotateFlipType.Rotate180FlipNone)); }
		public int RotateDIB270(int hDib) { return Make(hDib, b => Turned(b, RotateFlipType.Rotate270FlipNone)); }
		public int FlipDIBHorizontal(int hDib) { return Make(hDib, b => Turned(b, RotateFlipType.RotateNoneFlipX)); }
		public int FlipDIBVertical(int hDib) { return Make(hDib, b => Turned(b, RotateFlipType.RotateNoneFlipY)); }

		/// <summary>An 8-bit (or any palette) image as 24-bit; 0 for one of another depth.</summary>
		public int Convert8to24(int hDib)
		{
			var image = Dibs.Get(hDib);
			return image == null || Dibs.Depth(image) > 8 ? 0 : Dibs.Add(Dibs.To24(image));
		}

		/// <summary>The image at width x height (method 0: smooth; 1-bit images stay 1-bit).</summary>
		public int ScaleDIB(int hDib, int method, int width, int height)
		{
			if (width < 1 || height < 1)
				return 0;
			return Make(hDib, image =>
			{
				var scaled = new Bitmap(width, height, PixelFormat.Format24bppRgb);
				scaled.SetResolution(Dibs.Dpi(image).Width, Dibs.Dpi(image).Height);
				using (var g = Graphics.FromImage(scaled))
				{
					g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
					g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Half;
					g.DrawImage(image, 0, 0, width, height);
				}
				return Dibs.Depth(image) == 1 ? Pixels.Threshold(scaled, 128) : scaled;
			});
		}

		public int GetDIBWidth(int hDib) { return Dibs.Get(hDib)?.Width ?? 0; }
		public int GetDIBHeight(int hDib) { return Dibs.Get(hDib)?.Height ?? 0; }
		public void DropDIB(int hDib) { Dibs.Drop(hDib); }
	}
}
