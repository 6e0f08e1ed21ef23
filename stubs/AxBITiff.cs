// Stand-in for the imaging SDK's TIFF tag control (AxBITIFFLib.AxBITiff): reads and writes the
// tags of a TIFF file's pages through TiffFile. Pages are zero-based.
using System;
using System.Collections.Generic;
using System.Linq;
using Stubs;

namespace AxBITIFFLib
{
	public class AxBITiff : AxStandIn
	{
		int pendingCount;
		readonly List<long> pending = new List<long>();

		static TiffFile.Entry Find(TiffFile tiff, short page, int tag)
		{
			if (page < 0 || page >= tiff.Pages.Count)
				return null;
			tiff.Pages[page].Tags.TryGetValue((ushort)tag, out TiffFile.Entry e);
			return e;
		}

		public short GetByteOrder(string file)
		{
			return TiffFile.Load(file).Little ? (short)0x4949 : (short)0x4D4D;
		}

		public short GetNumberOfImagesInTiffFile(string file)
		{
			return (short)TiffFile.Load(file).Pages.Count;
		}

		public short GetNumberOfTags(string file, short page)
		{
			return (short)TiffFile.Load(file).Pages[page].Tags.Count;
		}

		public int GetTagID(string file, short page, int index)
		{
			return TiffFile.Load(file).Pages[page].Tags.Keys.ElementAt(index);
		}

		public short GetTagType(string file, short page, int tag)
		{
			return (short)(Find(TiffFile.Load(file), page, tag)?.Type ?? 0);
		}

		public int GetTagCount(string file, short page, int tag)
		{
			return Find(TiffFile.Load(file), page, tag)?.Count ?? 0;
		}

		public int GetNumericTag(string file, short page, int tag)
		{
			return getNumericTagValue(file, page, tag, 0);
		}

		public int getNumericTagValue(string file, short page, int tag, int index)
		{
			var tiff = TiffFile.Load(file);
			var e = Find(tiff, page, tag);
			return e == null ? 0 : (int)tiff.Value(e, index);
		}

		public string GetStringTag(string file, short page, int tag)
		{
			var e = Find(TiffFile.Load(file), page, tag);
			return e == null ? "" : TiffFile.Text(e);
		}

		/// <summary>Starts a tag of n values; the AddNumericTagValue call that gives the last one writes it.</summary>
		public void CreateTagArray(int count)
		{
			pendingCount = count;
			pending.Clear();
		}

		public void DestroyTagArray()
		{
			pendingCount = 0;
			pending.Clear();
		}

		public bool AddNumericTagValue(string file, short page, int tag, short type, int value)
		{
			if (TiffFile.Locked.Contains((ushort)tag) || type < 1 || type > 12)
				return false;
			pending.Add(type == 4 || type == 5 ? (uint)value : value);
			if (pending.Count < pendingCount)
				return true;
			var tiff = TiffFile.Load(file);
			tiff.Pages[page].Tags[(ushort)tag] = tiff.Numbers(type, pending);
			tiff.Save(file);
			pending.Clear();
			return true;
		}

		public bool AddStringTag(string file, short page, int tag, string text)
		{
			if (TiffFile.Locked.Contains((ushort)tag))
				return false;
			var tiff = TiffFile.Load(file);
			tiff.Pages[page].Tags[(ushort)tag] = TiffFile.Text(text);
			tiff.Save(file);
			return true;
		}

		public bool DeleteTag(string file, short page, int tag)
		{
			var tiff = TiffFile.Load(file);
			if (TiffFile.Locked.Contains((ushort)tag) || !tiff.Pages[page].Tags.Remove((ushort)tag))
				return false;
			tiff.Save(file);
			return true;
		}
	}
}
