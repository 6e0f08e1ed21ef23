// Stand-in for the imaging SDK's TIFF object (ProgId BITIFF.BITiffCtrl.1): loads and saves TIFF
// pages as DIB handles, and inserts, deletes, splits and reorders the pages of a file. Pages
// and indexes are zero-based.
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Stubs
{
	[ComVisible(true), ProgId("BITIFF.BITiffCtrl.1")]
	public partial class BITiffCtrl
	{
		int lastError;

		/// <summary>Runs a file operation; a failure is kept for BiTiffGetLastError and gives false.</summary>
		bool Run(Action action)
		{
			try
			{
				action();
				lastError = 0;
				return true;
			}
			catch (Exception e)
			{
				lastError = e is FileNotFoundException || e is DirectoryNotFoundException ? 2 : e is ArgumentOutOfRangeException ? 3 : 1;
				return false;
			}
		}

		public int BiTiffGetLastError() { return lastError; }

		public int LoadTiffIntoDIB(string file, int page, bool fast)
		{
			int hDib = 0;
			Run(() => hDib = Dibs.Add(TiffPages.Decode(File.ReadAllBytes(file), page)));
			return hDib;
		}

		public int GetNumberOfImagesInTiffFile(string file)
		{
			int count = 0;
			Run(() => count = TiffFile.Load(file).Pages.Count);
			return count;
		}

		static TiffFile.Page Page(int hDib, int compression)
		{
			return TiffFile.Read(TiffPages.Encode(Dibs.Get(hDib), compression)).Pages[0];
		}

		/// <summary>
		/// Writes the image as page index: replace overwrites that page, else it goes before it
		/// (an index past the end appends). A file that is not there is made.
		/// </summary>
		public bool InsertTiffImage(string file, int hDib, int compression, bool append, int bitOrder, int index, bool fast, bool replace)
		{
			return Run(() =>
			{
				var tiff = File.Exists(file) ? TiffFile.Load(file) : new TiffFile();
				var page = Page(hDib, compression);
				if (replace && index < tiff.Pages.Count)
					tiff.Pages[index] = page;
				else
					tiff.Pages.Insert(Math.Min(Math.Max(0, index), tiff.Pages.Count), page);
				tiff.Save(file);
			});
		}

		public bool DeleteTiffImage(string file, int index, bool fast)
		{
			return Run(() =>
			{
				var tiff = TiffFile.Load(file);
				tiff.Pages.RemoveAt(index);
				tiff.Save(file);
			});
		}

		/// <summary>The source keeps its first splitPage pages; the others go to the new file.</summary>
		public bool SplitTiffFile(string source, string newFile, int splitPage)
		{
			return Run(() =>
			{
				var tiff = TiffFile.Load(source);
				if (splitPage < 1 || splitPage >= tiff.Pages.Count)
					throw new ArgumentOutOfRangeException(nameof(splitPage));
				var rest = new TiffFile { Little = tiff.Little };
				rest.Pages.AddRange(tiff.Pages.GetRange(splitPage, tiff.Pages.Count - splitPage));
				tiff.Pages.RemoveRange(splitPage, tiff.Pages.Count - splitPage);
				rest.Save(newFile);
				tiff.Save(source);
			});
		}

		/// <summary>Rewrites the file with its pages in order and nothing between them.</summary>
		public bool ReorderTiffFile(string file)
		{
			return Run(() => TiffFile.Load(file).Save(file));
		}

		public bool SaveDIBInTiffFormat(string file, int hDib, int compression, bool fast)
		{
			return Run(() => File.WriteAllBytes(file, TiffPages.Encode(Dibs.Get(hDib), compression)));
		}

		/// <summary>Reads up to count values of the tag into value (the first of them); returns how many it read.</summary>
		public int GetNumericTagBuffer(string file, int page, int tag, ref int value, int count)
		{
			int read = 0, first = 0;
			Run(() =>
			{
				var tiff = TiffFile.Load(file);
				if (tiff.Pages[page].Tags.TryGetValue((ushort)tag, out TiffFile.Entry e))
				{
					first = (int)tiff.Value(e, 0);
					read = Math.Min(count, e.Count);
				}
			});
			if (read > 0)
				value = first;
			return read;
		}

		/// <summary>Sets the PageNumber tag (297) of every page: its index and the page count.</summary>
		public bool UpdatePageNumbers(string file)
		{
			return Run(() =>
			{
				var tiff = TiffFile.Load(file);
				for (int i = 0; i < tiff.Pages.Count; i++)
					tiff.Pages[i].Tags[297] = tiff.Numbers(3, new long[] { i, tiff.Pages.Count });
				tiff.Save(file);
			});
		}
	}
}
