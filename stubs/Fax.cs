// Part of the stand-in for the imaging SDK's TIFF object (ProgId BITIFF.BITiffCtrl.1): 1-bit
// pages as CCITT data (Group 3 1-D, Group 3 2-D, Group 4), raw or in fax TIFF files, coded by
// BitMiracle.LibTiff.NET. Bit value 1 is black, as fax data has it.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using BitMiracle.LibTiff.Classic;

namespace Stubs
{
	public static class Fax
	{
		public const int G3 = 206, G3TwoD = 207, G4 = 208;

		static Compression Scheme(int code)
		{
			return code == G4 ? Compression.CCITTFAX4 : code == 205 ? Compression.CCITTRLE : Compression.CCITTFAX3;
		}

		/// <summary>
		/// A one-page 1-bit TIFF of the image (thresholded at grey 128) in the scheme, with the
		/// fill order and Group 3 options given.
		/// </summary>
		public static byte[] WriteTiff(Bitmap image, int code, bool lsbFirst, Group3Opt options)
		{
			var grey = Pixels.Grey(image);
			int width = image.Width, height = image.Height;
			var dpi = Dibs.Dpi(image);
			var stream = new MemoryStream();
			using (var tiff = Tiff.ClientOpen("fax", "w", stream, new TiffStream()))
			{
				tiff.SetField(TiffTag.IMAGEWIDTH, width);
				tiff.SetField(TiffTag.IMAGELENGTH, height);
				tiff.SetField(TiffTag.BITSPERSAMPLE, 1);
				tiff.SetField(TiffTag.SAMPLESPERPIXEL, 1);
				tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISWHITE);
				tiff.SetField(TiffTag.COMPRESSION, Scheme(code));
				tiff.SetField(TiffTag.FILLORDER, lsbFirst ? FillOrder.LSB2MSB : FillOrder.MSB2LSB);
				if (Scheme(code) == Compression.CCITTFAX3)
					tiff.SetField(TiffTag.GROUP3OPTIONS, options | (code == G3TwoD ? Group3Opt.ENCODING2D : 0));
				tiff.SetField(TiffTag.ROWSPERSTRIP, height);
				tiff.SetField(TiffTag.XRESOLUTION, (double)dpi.Width);
				tiff.SetField(TiffTag.YRESOLUTION, (double)dpi.Height);
				tiff.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH);
				var row = new byte[(width + 7) / 8];
				for (int y = 0; y < height; y++)
				{
					Array.Clear(row, 0, row.Length);
					for (int x = 0; x < width; x++)
						if (grey[y, x] < 128)
							row[x >> 3] |= (byte)(0x80 >> (x & 7));
					tiff.WriteScanline(row, y);
				}
				tiff.WriteDirectory();
			}
			return stream.ToArray();
		}

		/// <summary>The coded data alone, most significant bit first.</summary>
		public static byte[] Encode(Bitmap image, int code)
		{
			return TiffFile.Read(WriteTiff(image, code, false, 0)).Pages[0].Blobs[273][0];
		}

		/// <summary>A 1-bit image of the coded data, width x height, read in the bit order given.</summary>
		public static Bitmap Decode(byte[] data, int code, int width, int height, bool lsbFirst)
		{
			var tiff = new TiffFile();
			var page = new TiffFile.Page();
			page.Tags[256] = tiff.Numbers(4, new long[] { width });
			page.Tags[257] = tiff.Numbers(4, new long[] { height });
			page.Tags[258] = tiff.Numbers(3, new long[] { 1 });
			page.Tags[259] = tiff.Numbers(3, new long[] { (long)Scheme(code) });
			page.Tags[262] = tiff.Numbers(3, new long[] { 0 });
			page.Tags[266] = tiff.Numbers(3, new long[] { lsbFirst ? 2 : 1 });
			page.Tags[277] = tiff.Numbers(3, new long[] { 1 });
			page.Tags[278] = tiff.Numbers(4, new long[] { height });
			if (code == G3TwoD)
				page.Tags[292] = tiff.Numbers(4, new long[] { 1 });
			page.Blobs[273] = new List<byte[]> { data };
			tiff.Pages.Add(page);
			return TiffPages.Decode(tiff.ToBytes(), 0);
		}

		/// <summary>Bytes from the offset of the file, each pair swapped when the data is in Motorola order.</summary>
		public static byte[] Read(string file, int offset, bool motorola)
		{
			var all = File.ReadAllBytes(file);
			var data = new byte[Math.Max(0, all.Length - offset)];
			Array.Copy(all, offset, data, 0, data.Length);
			if (motorola)
				for (int i = 0; i + 1 < data.Length; i += 2)
				{
					byte t = data[i]; data[i] = data[i + 1]; data[i + 1] = t;
				}
			return data;
		}
	}
}
