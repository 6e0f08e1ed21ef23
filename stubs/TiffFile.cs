// Part of the stand-ins for the imaging SDK: a TIFF file's pages as directories of tags, with
// the image data they point at, read and written in the file's own byte order. The tag editor
// and the page tools (insert, delete, move, split) work through it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Stubs
{
	public class TiffFile
	{
		public class Entry
		{
			public ushort Type;
			public int Count;
			public byte[] Data;
		}

		/// <summary>One page: its tags, and the blobs of image data that the offset tags name.</summary>
		public class Page
		{
			public SortedDictionary<ushort, Entry> Tags = new SortedDictionary<ushort, Entry>();
			public Dictionary<ushort, List<byte[]>> Blobs = new Dictionary<ushort, List<byte[]>>();
		}

		// Offset tag -> its byte count tag.
		static readonly Dictionary<ushort, ushort> OffsetTags = new Dictionary<ushort, ushort>
		{
			{ 273, 279 }, { 324, 325 }, { 513, 514 },
		};
		// Pointers to data this class does not carry over: sub-directories and free space.
		static readonly ushort[] Dropped = { 288, 289, 330, 34665, 34853, 40965 };
		// The tags the image data needs; they cannot be deleted or rewritten by the tag editor.
		public static readonly ushort[] Locked = { 254, 256, 257, 258, 259, 262, 273, 277, 278, 279, 284, 317, 320, 322, 323, 324, 325, 338, 339, 513, 514, 530 };

		public bool Little = true;
		public List<Page> Pages = new List<Page>();

		public static int TypeSize(int type)
		{
			switch (type)
			{
				case 3: case 8: return 2;
				case 4: case 9: case 11: case 13: return 4;
				case 5: case 10: case 12: return 8;
				default: return 1;
			}
		}

		public static TiffFile Load(string path)
		{
			return Read(File.ReadAllBytes(path));
		}

		public static TiffFile Read(byte[] bytes)
		{
			var tiff = new TiffFile();
			if (bytes.Length < 8 || !((bytes[0] == 'I' && bytes[1] == 'I') || (bytes[0] == 'M' && bytes[1] == 'M')))
				throw new InvalidDataException("not a TIFF file");
			tiff.Little = bytes[0] == 'I';
			if (tiff.U16(bytes, 2) != 42)
				throw new InvalidDataException("not a TIFF file");
			long ifd = tiff.U32(bytes, 4);
			var seen = new HashSet<long>();
			while (ifd != 0 && ifd + 2 <= bytes.Length && seen.Add(ifd))
			{
				var page = new Page();
				int n = tiff.U16(bytes, (int)ifd);
				for (int i = 0; i < n; i++)
				{
					int p = (int)ifd + 2 + 12 * i;
					ushort tag = tiff.U16(bytes, p);
					var e = new Entry { Type = tiff.U16(bytes, p + 2), Count = (int)tiff.U32(bytes, p + 4) };
					int size = TypeSize(e.Type) * e.Count;
					int at = size <= 4 ? p + 8 : (int)tiff.U32(bytes, p + 8);
					if (Dropped.Contains(tag) || at + size > bytes.Length)
						continue;
					e.Data = new byte[size];
					Array.Copy(bytes, at, e.Data, 0, size);
					page.Tags[tag] = e;
				}
				foreach (var pair in OffsetTags)
				{
					if (!page.Tags.ContainsKey(pair.Key) || !page.Tags.ContainsKey(pair.Value))
					{
						page.Tags.Remove(pair.Key);
						continue;
					}
					var blobs = new List<byte[]>();
					for (int i = 0; i < page.Tags[pair.Key].Count; i++)
					{
						long off = tiff.Value(page.Tags[pair.Key], i), len = tiff.Value(page.Tags[pair.Value], i);
						len = Math.Max(0, Math.Min(len, bytes.Length - off));
						var blob = new byte[len];
						Array.Copy(bytes, off, blob, 0, len);
						blobs.Add(blob);
					}
					page.Blobs[pair.Key] = blobs;
				}
				tiff.Pages.Add(page);
				ifd = tiff.U32(bytes, (int)ifd + 2 + 12 * n);
			}
			return tiff;
		}

		public void Save(string path)
		{
			File.WriteAllBytes(path, ToBytes());
		}

		public byte[] ToBytes()
		{
			var o = new MemoryStream();
			o.Write(new byte[] { (byte)(Little ? 'I' : 'M'), (byte)(Little ? 'I' : 'M') }, 0, 2);
			Put16(o, 42);
			long link = o.Position;
			Put32(o, 0);
			foreach (var page in Pages)
			{
				// The image data first, then the offset tags that point at it.
				foreach (var blobs in page.Blobs)
				{
					var offsets = new List<long>();
					foreach (var blob in blobs.Value)
					{
						Align(o);
						offsets.Add(o.Position);
						o.Write(blob, 0, blob.Length);
					}
					page.Tags[blobs.Key] = Longs(offsets);
					page.Tags[OffsetTags[blobs.Key]] = Longs(blobs.Value.Select(b => (long)b.Length));
				}
				Align(o);
				long ifd = o.Position;
				o.Position = link;
				Put32(o, ifd);
				o.Position = ifd;
				Put16(o, page.Tags.Count);
				long values = ifd + 2 + 12 * page.Tags.Count + 4;
				var outside = new MemoryStream();
				foreach (var tag in page.Tags)
				{
					Put16(o, tag.Key);
					Put16(o, tag.Value.Type);
					Put32(o, tag.Value.Count);
					var data = tag.Value.Data;
					if (data.Length <= 4)
					{
						o.Write(data, 0, data.Length);
						o.Write(new byte[4 - data.Length], 0, 4 - data.Length);
					}
					else
					{
						Align(outside);
						Put32(o, values + outside.Position);
						outside.Write(data, 0, data.Length);
					}
				}
				link = o.Position;
				Put32(o, 0);
				outside.WriteTo(o);
			}
			return o.ToArray();
		}

		/// <summary>Value i of the entry: RATIONAL entries count numerators and denominators apart.</summary>
		public long Value(Entry e, int i)
		{
			int size = TypeSize(e.Type);
			if (e.Type == 5 || e.Type == 10)
				size = 4;
			if (e.Type == 2 || e.Type == 12 || (i + 1) * size > e.Data.Length)
				return 0;
			switch (e.Type)
			{
				case 3: return U16(e.Data, i * 2);
				case 8: return (short)U16(e.Data, i * 2);
				case 6: return (sbyte)e.Data[i];
				case 9: case 10: return (int)U32(e.Data, i * 4);
				case 4: case 5: case 13: return U32(e.Data, i * 4);
				case 11: return (long)BitConverter.ToSingle(BitConverter.GetBytes(U32(e.Data, i * 4)), 0);
				default: return e.Data[i];
			}
		}

		/// <summary>A numeric entry of the given type holding the values (RATIONAL: numerator, denominator, ...).</summary>
		public Entry Numbers(int type, IList<long> values)
		{
			int size = (type == 5 || type == 10) ? 4 : TypeSize(type);
			var o = new MemoryStream();
			foreach (long v in values)
			{
				if (size == 1) o.WriteByte((byte)v);
				else if (size == 2) Put16(o, v);
				else Put32(o, v);
			}
			int count = (type == 5 || type == 10) ? values.Count / 2 : values.Count;
			return new Entry { Type = (ushort)type, Count = count, Data = o.ToArray() };
		}

		public static Entry Text(string text)
		{
			var data = System.Text.Encoding.ASCII.GetBytes(text + "\0");
			return new Entry { Type = 2, Count = data.Length, Data = data };
		}

		public static string Text(Entry e)
		{
			return System.Text.Encoding.ASCII.GetString(e.Data).TrimEnd('\0');
		}

		Entry Longs(IEnumerable<long> values)
		{
			return Numbers(4, values.ToList());
		}

		static void Align(Stream o)
		{
			if ((o.Position & 1) != 0)
				o.WriteByte(0);
		}

		void Put16(Stream o, long v)
		{
			if (Little) { o.WriteByte((byte)v); o.WriteByte((byte)(v >> 8)); }
			else { o.WriteByte((byte)(v >> 8)); o.WriteByte((byte)v); }
		}

		void Put32(Stream o, long v)
		{
			if (Little) { Put16(o, v & 0xFFFF); Put16(o, (v >> 16) & 0xFFFF); }
			else { Put16(o, (v >> 16) & 0xFFFF); Put16(o, v & 0xFFFF); }
		}

		public ushort U16(byte[] b, int p)
		{
			return Little ? (ushort)(b[p] | b[p + 1] << 8) : (ushort)(b[p] << 8 | b[p + 1]);
		}

		public uint U32(byte[] b, int p)
		{
			return Little ? (uint)(U16(b, p) | U16(b, p + 2) << 16) : (uint)(U16(b, p) << 16 | U16(b, p + 2));
		}
	}
}
