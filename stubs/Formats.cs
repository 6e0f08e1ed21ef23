// Part of the stand-in for the imaging SDK's TIFF object (ProgId BITIFF.BITiffCtrl.1): CALS
// raster type 1, headerless CCITT, IBM MMR, text pages and the fax TIFF files of GammaLink,
// Bicom/NMS and Dialogic boards. Every load returns a DIB handle (0 on failure).
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using BitMiracle.LibTiff.Classic;

namespace Stubs
{
	public partial class BITiffCtrl
	{
		const int CalsRecord = 128, CalsHeader = 16 * CalsRecord;

		/// <summary>CALS type 1: sixteen 128-byte header records ("rpelcnt: width,height" among them), then Group 4 data.</summary>
		public int LoadCALS(string file, bool fast)
		{
			int hDib = 0;
			Run(() =>
			{
				var bytes = File.ReadAllBytes(file);
				var records = Enumerable.Range(0, 16).Select(i => Encoding.ASCII.GetString(bytes, i * CalsRecord, CalsRecord).Trim()).ToList();
				string Field(string key) => records.First(r => r.StartsWith(key + ":", StringComparison.OrdinalIgnoreCase)).Substring(key.Length + 1).Trim();
				if (Field("rtype") != "1")
					throw new InvalidDataException("CALS raster type " + Field("rtype"));
				var size = Field("rpelcnt").Split(',');
				var data = new byte[bytes.Length - CalsHeader];
				Array.Copy(bytes, CalsHeader, data, 0, data.Length);
				var image = Fax.Decode(data, Fax.G4, int.Parse(size[0]), int.Parse(size[1]), false);
				int dpi = int.Parse(Field("rdensty"));
				image.SetResolution(dpi, dpi);
				hDib = Dibs.Add(image);
			});
			return hDib;
		}

		public bool SaveCALS(string file, int hDib, int pelPath, int lineProgression, bool fast)
		{
			return Run(() =>
			{
				var image = Dibs.Get(hDib);
				var header = new StringBuilder();
				foreach (var record in new[] { "srcdocid: NONE", "dstdocid: NONE", "txtfilid: NONE", "figid: NONE", "srcgph: NONE", "doccls: NONE",
					"rtype: 1", string.Format("rorient: {0:000},{1:000}", pelPath, lineProgression), string.Format("rpelcnt: {0:000000},{1:000000}", image.Width, image.Height),
					string.Format("rdensty: {0:0000}", (int)Dibs.Dpi(image).Width), "notes: NONE" })
					header.Append(record.PadRight(CalsRecord));
				using (var stream = File.Create(file))
				{
					var bytes = Encoding.ASCII.GetBytes(header.ToString().PadRight(CalsHeader));
					stream.Write(bytes, 0, bytes.Length);
					var data = Fax.Encode(image, Fax.G4);
					stream.Write(data, 0, data.Length);
				}
			});
		}

		/// <summary>Headerless CCITT data at the offset, width x height, in the scheme, bit order (1: least significant first) and byte order (1: Motorola) given.</summary>
		public int DecodeCcittImageFrom(string file, int scheme, int offset, int width, int height, int bitOrder, int byteOrder)
		{
			int hDib = 0;
			Run(() => hDib = Dibs.Add(Fax.Decode(Fax.Read(file, offset, byteOrder == 1), scheme, width, height, bitOrder == 1)));
			return hDib;
		}

		public bool EncodeCcittImage(string file, int hDib, int scheme)
		{
			return Run(() => File.WriteAllBytes(file, Fax.Encode(Dibs.Get(hDib), scheme)));
		}

		// The IBM MMR file of type 1: "IMMR", then width, height and the offset of the data, Motorola order.
		const string MmrMagic = "IMMR";

		/// <summary>IBM MMR (Group 4) data: type 0 is raw and laid out by the arguments, any other type has the header that gives its size.</summary>
		public int DecodeMMRImage(string file, int type, int offset, int width, int height, int bitOrder, int byteOrder)
		{
			int hDib = 0;
			Run(() =>
			{
				if (type != 0)
				{
					var header = File.ReadAllBytes(file);
					if (Encoding.ASCII.GetString(header, 0, 4) != MmrMagic)
						throw new InvalidDataException("not an IBM MMR file");
					int Word(int at) => header[at] << 24 | header[at + 1] << 16 | header[at + 2] << 8 | header[at + 3];
					width = Word(4); height = Word(8); offset = Word(12);
					bitOrder = byteOrder = 0;
				}
				hDib = Dibs.Add(Fax.Decode(Fax.Read(file, offset, byteOrder == 1), Fax.G4, width, height, bitOrder == 1));
			});
			return hDib;
		}

		public bool EncodeMMRImage(string file, int hDib, int type)
		{
			return Run(() =>
			{
				var image = Dibs.Get(hDib);
				var data = Fax.Encode(image, Fax.G4);
				using (var stream = File.Create(file))
				{
					if (type != 0)
					{
						var header = Encoding.ASCII.GetBytes(MmrMagic).Concat(new[] { image.Width, image.Height, 16 }.SelectMany(v => new[] { (byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v })).ToArray();
						stream.Write(header, 0, header.Length);
					}
					stream.Write(data, 0, data.Length);
				}
			});
		}

		/// <summary>
		/// The text file drawn as a 1-bit page of pageWidth x pageLength pixels at the resolution
		/// given: lines from the top margin, each the font's height plus lineSpace pixels apart,
		/// tabs to every tab-th column, lines too long cut at the page's edge.
		/// </summary>
		public int CreateDIBFaxPageFromASCII(int version, int parameters, string file, int pageWidth, int pageLength, int xMargin, int yMargin, string typeFace, int pointSize, int xdpi, int ydpi, int lineSpace, int tab, int flags)
		{
			int hDib = 0;
			Run(() =>
			{
				var page = new Bitmap(pageWidth, pageLength, PixelFormat.Format24bppRgb);
				page.SetResolution(xdpi, ydpi);
				using (var g = Graphics.FromImage(page))
				using (var font = new Font(typeFace, pointSize * ydpi / 72f, GraphicsUnit.Pixel))
				{
					g.Clear(Color.White);
					g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit;
					float y = yMargin;
					foreach (var line in File.ReadAllLines(file))
					{
						var text = new StringBuilder();
						foreach (char c in line)
							if (c == '\t')
								do text.Append(' '); while (tab > 0 && text.Length % tab != 0);
							else
								text.Append(c);
						g.DrawString(text.ToString(), font, Brushes.Black, xMargin, y, StringFormat.GenericTypographic);
						y += font.Height + lineSpace;
					}
				}
				hDib = Dibs.Add(Pixels.Threshold(page, 128));
			});
			return hDib;
		}

		/// <summary>GammaLink fax TIFF: Group 3 1-D, least significant bit first.</summary>
		public bool SaveDIBInGammaTiffFile(string file, int hDib, bool fast)
		{
			return Run(() => File.WriteAllBytes(file, Fax.WriteTiff(Dibs.Get(hDib), Fax.G3, true, 0)));
		}

		/// <summary>Bicom/NMS fax TIFF: Group 3 1-D, most significant bit first, lines padded to end on a byte.</summary>
		public bool SaveDIBInBicomTiffFile(string file, int hDib)
		{
			return Run(() => File.WriteAllBytes(file, Fax.WriteTiff(Dibs.Get(hDib), Fax.G3, false, Group3Opt.FILLBITS)));
		}

		/// <summary>Dialogic fax TIFF: the compression given, least significant bit first, lines padded to end on a byte.</summary>
		public bool SaveDIBInDialogicTiffFile(string file, int hDib, int compression)
		{
			return Run(() => File.WriteAllBytes(file, Fax.WriteTiff(Dibs.Get(hDib), compression, true, Group3Opt.FILLBITS)));
		}
	}
}
