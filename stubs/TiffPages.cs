// Part of the stand-ins for the imaging SDK: TIFF pages to and from bitmaps, handed on to
// BitMiracle.LibTiff.NET. Compression codes are the SDK's: 201 none, 202 PackBits, 203 LZW,
// 205 CCITT RLE, 206 Group 3, 207 Group 3 2-D, 208 Group 4, 209/210 JPEG.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using BitMiracle.LibTiff.Classic;

namespace Stubs
{
	/// <summary>
	/// Encodes each bitmap as a one-strip, one-page TIFF in memory through LibTiff, and decodes a
	/// page back to a bitmap. Before encoding, depths other than 1, 8, 24 and 32 go to a 24-bit
	/// copy; fax codes on deeper pages fall back to LZW, and JPEG on pages under 8 bits falls back
	/// to no compression. Decoding keeps untiled 1-bit and non-palette 8-bit pages indexed, and
	/// reads all others as RGBA into 24- or 32-bit. Write joins such single-page encodings into one
	/// file by taking the first directory of each through TiffFile.
	/// </summary>
	public static class TiffPages
	{
		public static Compression ToLibTiff(int code, int depth)
		{
			switch (code)
			{
				case 202: return Compression.PACKBITS;
				case 203: return Compression.LZW;
				case 205: return depth == 1 ? Compression.CCITTRLE : Compression.LZW;
				case 206: return depth == 1 ? Compression.CCITTFAX3 : Compression.LZW;
				case 207: return depth == 1 ? Compression.CCITTFAX3 : Compression.LZW;
				case 208: return depth == 1 ? Compression.CCITTFAX4 : Compression.LZW;
				case 209: case 210: return depth >= 8 ? Compression.JPEG : Compression.NONE;
				default: return Compression.NONE;
			}
		}

		/// <summary>Rows of the bitmap as bytes, in its own pixel format (24/32-bit as BGR(A)).</summary>
		static byte[][] Rows(Bitmap b, out int bytesPerRow)
		{
			var data = b.LockBits(new Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadOnly, b.PixelFormat);
			int depth = Image.GetPixelFormatSize(b.PixelFormat);
			bytesPerRow = (b.Width * depth + 7) / 8;
			var rows = new byte[b.Height][];
			for (int y = 0; y < b.Height; y++)
			{
				rows[y] = new byte[bytesPerRow];
				Marshal.Copy(data.Scan0 + y * data.Stride, rows[y], 0, bytesPerRow);
			}
			b.UnlockBits(data);
			return rows;
		}

		/// <summary>One page in a TIFF file of its own, in memory.</summary>
		public static byte[] Encode(Bitmap source, int code, bool faxOptions2D = false)
		{
			var b = source;
			int depth = Image.GetPixelFormatSize(b.PixelFormat);
			if (depth != 1 && depth != 8 && depth != 24 && depth != 32)
			{
				b = Dibs.To24(source);
				depth = 24;
			}
			var stream = new MemoryStream();
			using (var tiff = Tiff.ClientOpen("page", "w", stream, new TiffStream()))
			{
				var rows = Rows(b, out int bytesPerRow);
				var compression = ToLibTiff(code, depth);
				tiff.SetField(TiffTag.IMAGEWIDTH, b.Width);
				tiff.SetField(TiffTag.IMAGELENGTH, b.Height);
				tiff.SetField(TiffTag.COMPRESSION, compression);
				tiff.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG);
				tiff.SetField(TiffTag.ROWSPERSTRIP, b.Height);
				tiff.SetField(TiffTag.XRESOLUTION, (double)Dibs.Dpi(b).Width);
				tiff.SetField(TiffTag.YRESOLUTION, (double)Dibs.Dpi(b).Height);
				tiff.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH);
				if (code == 207)
					tiff.SetField(TiffTag.GROUP3OPTIONS, Group3Opt.ENCODING2D);
				if (depth == 1)
				{
					// Bit set = the palette's first entry being black means MINISWHITE.
					bool zeroIsBlack = b.Palette.Entries.Length == 0 || b.Palette.Entries[0].GetBrightness() < 0.5;
					tiff.SetField(TiffTag.BITSPERSAMPLE, 1);
					tiff.SetField(TiffTag.SAMPLESPERPIXEL, 1);
					tiff.SetField(TiffTag.PHOTOMETRIC, zeroIsBlack ? Photometric.MINISBLACK : Photometric.MINISWHITE);
				}
				else if (depth == 8)
				{
					tiff.SetField(TiffTag.BITSPERSAMPLE, 8);
					tiff.SetField(TiffTag.SAMPLESPERPIXEL, 1);
					var entries = b.Palette.Entries;
					bool grey = true;
					for (int i = 0; i < entries.Length; i++)
						grey &= entries[i].R == i && entries[i].G == i && entries[i].B == i;
					if (grey || compression == Compression.JPEG)
						tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISBLACK);
					else
					{
						tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.PALETTE);
						var r = new ushort[256]; var g = new ushort[256]; var bl = new ushort[256];
						for (int i = 0; i < entries.Length && i < 256; i++)
						{
							r[i] = (ushort)(entries[i].R * 257); g[i] = (ushort)(entries[i].G * 257); bl[i] = (ushort)(entries[i].B * 257);
						}
						tiff.SetField(TiffTag.COLORMAP, r, g, bl);
					}
				}
				else
				{
					int samples = depth / 8;
					tiff.SetField(TiffTag.BITSPERSAMPLE, 8);
					tiff.SetField(TiffTag.SAMPLESPERPIXEL, samples);
					tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB);
					if (samples == 4)
						tiff.SetField(TiffTag.EXTRASAMPLES, 1, new short[] { (short)ExtraSample.UNASSALPHA });
					foreach (var row in rows)
						for (int x = 0; x + 2 < row.Length; x += samples)
						{
							byte t = row[x]; row[x] = row[x + 2]; row[x + 2] = t;
						}
				}
				for (int y = 0; y < rows.Length; y++)
					tiff.WriteScanline(rows[y], y);
				tiff.WriteDirectory();
			}
			if (b != source)
				b.Dispose();
			return stream.ToArray();
		}

		/// <summary>Page n (zero-based) of TIFF bytes as a bitmap: 1-bit and 8-bit pages keep their depth.</summary>
		public static Bitmap Decode(byte[] bytes, int page)
		{
			using (var tiff = Tiff.ClientOpen("page", "r", new MemoryStream(bytes), new TiffStream()))
			{
				if (tiff == null || !tiff.SetDirectory((short)page))
					return null;
				int width = tiff.GetField(TiffTag.IMAGEWIDTH)[0].ToInt();
				int height = tiff.GetField(TiffTag.IMAGELENGTH)[0].ToInt();
				int bits = tiff.GetFieldDefaulted(TiffTag.BITSPERSAMPLE)[0].ToInt();
				int samples = tiff.GetFieldDefaulted(TiffTag.SAMPLESPERPIXEL)[0].ToInt();
				var photometric = (Photometric)(tiff.GetField(TiffTag.PHOTOMETRIC)?[0].ToInt() ?? 0);
				var xres = tiff.GetField(TiffTag.XRESOLUTION);
				var yres = tiff.GetField(TiffTag.YRESOLUTION);
				Bitmap result;
				if (samples == 1 && (bits == 1 || (bits == 8 && photometric != Photometric.PALETTE)) && !tiff.IsTiled())
				{
					var format = bits == 1 ? PixelFormat.Format1bppIndexed : PixelFormat.Format8bppIndexed;
					result = new Bitmap(width, height, format);
					var palette = result.Palette;
					int levels = bits == 1 ? 2 : 256;
					for (int i = 0; i < levels; i++)
					{
						int v = i * 255 / (levels - 1);
						if (photometric == Photometric.MINISWHITE)
							v = 255 - v;
						palette.Entries[i] = Color.FromArgb(v, v, v);
					}
					result.Palette = palette;
					var data = result.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, format);
					var row = new byte[tiff.ScanlineSize()];
					for (int y = 0; y < height; y++)
					{
						tiff.ReadScanline(row, y);
						Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, Math.Min(row.Length, data.Stride));
					}
					result.UnlockBits(data);
				}
				else
				{
					var raster = new int[width * height];
					if (!tiff.ReadRGBAImageOriented(width, height, raster, Orientation.TOPLEFT))
						return null;
					bool alpha = samples == 4;
					result = new Bitmap(width, height, alpha ? PixelFormat.Format32bppArgb : PixelFormat.Format24bppRgb);
					var data = result.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
					for (int i = 0; i < raster.Length; i++)
					{
						int abgr = raster[i];
						raster[i] = (int)((alpha ? (uint)abgr & 0xFF000000 : 0xFF000000) | (uint)((abgr & 0xFF) << 16) | (uint)(abgr & 0xFF00) | (uint)((abgr >> 16) & 0xFF));
					}
					for (int y = 0; y < height; y++)
						Marshal.Copy(raster, y * width, data.Scan0 + y * data.Stride, width);
					result.UnlockBits(data);
				}
				if (xres != null && yres != null && xres[0].ToFloat() > 0 && yres[0].ToFloat() > 0)
					result.SetResolution(xres[0].ToFloat(), yres[0].ToFloat());
				return result;
			}
		}

		public static void Write(string file, List<Bitmap> pages, int code)
		{
			var tiff = new TiffFile();
			foreach (var page in pages)
				tiff.Pages.Add(TiffFile.Read(Encode(page, code)).Pages[0]);
			tiff.Save(file);
		}
	}
}
