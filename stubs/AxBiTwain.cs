// Stand-in for the imaging SDK's TWAIN control (AxBITWAINLib.AxBiTwain): a TWAIN source manager
// with virtual scanners. The scanned page is cut from the picture file named by the environment
// variable VIRTUAL_SCANNER_IMAGE, else drawn here. The source user interface (EnableUI) is not
// shown: a scan runs with the settings the capabilities hold.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Stubs;

namespace AxBITWAINLib
{
	public class _DBiTwainEvents_DoneEvent { public long hDibOutput; public _DBiTwainEvents_DoneEvent(long h) { hDibOutput = h; } }
	public class _DBiTwainEvents_BatchPageDoneEvent { public long hDibOutput; public _DBiTwainEvents_BatchPageDoneEvent(long h) { hDibOutput = h; } }
	public class _DBiTwainEvents_TwErrorEvent { public string errorStr; public _DBiTwainEvents_TwErrorEvent(string s) { errorStr = s; } }
	public delegate void _DBiTwainEvents_DoneEventHandler(object sender, _DBiTwainEvents_DoneEvent e);
	public delegate void _DBiTwainEvents_BatchPageDoneEventHandler(object sender, _DBiTwainEvents_BatchPageDoneEvent e);
	public delegate void _DBiTwainEvents_TwErrorEventHandler(object sender, _DBiTwainEvents_TwErrorEvent e);

	public class AxBiTwain : AxStandIn
	{
		// TWAIN item types and the containers as this control reports them (bit flags).
		const int TW_UINT16 = 4, TW_BOOL = 6, TW_FIX32 = 7, TW_STR128 = 0xb, TW_INT16 = 1;
		const int ONEVALUE = 1, ENUMERATION = 2, ARRAY = 4, RANGE = 8;
		const int MSG_GET = 1, MSG_GETCURRENT = 2, MSG_GETDEFAULT = 3, MSG_SET = 6, MSG_RESET = 7;
		const int TWCC_SUCCESS = 0, TWCC_BUMMER = 1, TWCC_NODS = 3, TWCC_BADCAP = 6, TWCC_BADVALUE = 10, TWCC_CAPBADOPERATION = 14;

		public static readonly string[] Sources = { "Virtual Scanner", "Virtual Flatbed" };

		class Cap
		{
			public int Id, Type, Container;
			public bool Settable = true;
			public double Current, Default, Min, Max, Step = 1;
			public double[] Items;
			public string Text, TextDefault;
			public Dictionary<int, string> Names;
		}

		class Values { public Cap Cap; public double[] Items; public double Current, Default, Min, Max, Step; }

		static readonly Dictionary<int, string> CapNames = new Dictionary<int, string>
		{
			{ 0x0001, "CAP_XFERCOUNT" }, { 0x0100, "ICAP_COMPRESSION" }, { 0x0101, "ICAP_PIXELTYPE" }, { 0x0102, "ICAP_UNITS" },
			{ 0x1000, "CAP_AUTHOR" }, { 0x1002, "CAP_FEEDERENABLED" }, { 0x1003, "CAP_FEEDERLOADED" }, { 0x1005, "CAP_SUPPORTEDCAPS" },
			{ 0x1007, "CAP_AUTOFEED" }, { 0x1101, "ICAP_BRIGHTNESS" }, { 0x110C, "ICAP_IMAGEFILEFORMAT" }, { 0x1111, "ICAP_PHYSICALWIDTH" },
			{ 0x1112, "ICAP_PHYSICALHEIGHT" }, { 0x1118, "ICAP_XRESOLUTION" }, { 0x1119, "ICAP_YRESOLUTION" },
		};

		readonly Dictionary<int, Cap> caps = new Dictionary<int, Cap>();
		readonly Dictionary<long, Values> handles = new Dictionary<long, Values>();
		long nextHandle = 1 << 20;
		string current = Sources[0];
		float left, top, right = 8.5f, bottom = 11f;
		int pages = 1, compression;
		bool multiPage;

		public int ErrorCode;
		public int EnableUI;
		public string FileAcquire = "";
		public int BatchScanImageCount = 1;
		public bool MultiPage;

		public event _DBiTwainEvents_DoneEventHandler Done;
		public event _DBiTwainEvents_BatchPageDoneEventHandler BatchPageDone;
		public event _DBiTwainEvents_TwErrorEventHandler TwError;
		public event EventHandler FeederIsEmpty;

		public AxBiTwain()
		{
			ResetSource();
		}

		void Add(int id, int type, int container, double current, params double[] items)
		{
			caps[id] = new Cap { Id = id, Type = type, Container = container, Current = current, Default = current, Items = items };
		}

		void ResetSource()
		{
			caps.Clear();
			Add(0x0001, TW_INT16, ONEVALUE, -1);
			Add(0x0100, TW_UINT16, ENUMERATION, 0, 0, 1, 2, 5);
			Add(0x0101, TW_UINT16, ENUMERATION, 2, 0, 1, 2);
			Add(0x0102, TW_UINT16, ENUMERATION, 0, 0, 1, 2, 3, 4, 5);
			caps[0x1000] = new Cap { Id = 0x1000, Type = TW_STR128, Container = ONEVALUE, Text = "", TextDefault = "" };
			Add(0x1002, TW_BOOL, ONEVALUE, 0);
			Add(0x1003, TW_BOOL, ONEVALUE, 1);
			caps[0x1003].Settable = false;
			Add(0x1007, TW_BOOL, ONEVALUE, 0);
			Add(0x1101, TW_FIX32, RANGE, 0);
			caps[0x1101].Min = -1000; caps[0x1101].Max = 1000;
			Add(0x110C, TW_UINT16, ENUMERATION, 2, 0, 2, 4, 6, 7);
			Add(0x1111, TW_FIX32, ONEVALUE, 8.5);
			Add(0x1112, TW_FIX32, ONEVALUE, 11);
			caps[0x1111].Settable = caps[0x1112].Settable = false;
			foreach (int id in new[] { 0x1118, 0x1119 })
			{
				Add(id, TW_FIX32, RANGE, 100);
				caps[id].Min = 50; caps[id].Max = 600;
			}
			Add(0x1005, TW_UINT16, ARRAY, 0, caps.Keys.Concat(new[] { 0x1005 }).Select(k => (double)k).ToArray());
			caps[0x1005].Settable = false;
			caps[0x0102].Names = new Dictionary<int, string> { { 0, "TWUN_INCHES" }, { 1, "TWUN_CENTIMETERS" }, { 2, "TWUN_PICAS" }, { 3, "TWUN_POINTS" }, { 4, "TWUN_TWIPS" }, { 5, "TWUN_PIXELS" } };
			caps[0x0101].Names = new Dictionary<int, string> { { 0, "TWPT_BW" }, { 1, "TWPT_GRAY" }, { 2, "TWPT_RGB" } };
			caps[0x110C].Names = new Dictionary<int, string> { { 0, "TWFF_TIFF" }, { 2, "TWFF_BMP" }, { 4, "TWFF_JFIF" }, { 6, "TWFF_TIFFMULTI" }, { 7, "TWFF_PNG" } };
			caps[0x0100].Names = new Dictionary<int, string> { { 0, "TWCP_NONE" }, { 1, "TWCP_PACKBITS" }, { 2, "TWCP_GROUP31D" }, { 5, "TWCP_GROUP4" } };
			caps[0x1005].Names = CapNames;
			left = top = 0; right = 8.5f; bottom = 11f;
		}

		Cap Find(int id, int operation)
		{
			ErrorCode = TWCC_SUCCESS;
			if (!caps.TryGetValue(id, out Cap cap))
			{
				ErrorCode = TWCC_BADCAP;
				return null;
			}
			if ((operation == MSG_SET || operation == MSG_RESET) && !cap.Settable)
			{
				ErrorCode = TWCC_CAPBADOPERATION;
				return null;
			}
			return cap;
		}

		public int ScanInit() { ErrorCode = TWCC_SUCCESS; return 0; }
		public string GetSystemDefaultDS() { return Sources[0]; }
		public string GetCurrentDS() { ErrorCode = TWCC_SUCCESS; return current; }

		/// <summary>1 selects a source, 2 acquires, 3 closes the source, 4 scans to the clipboard, 5 runs a software batch.</summary>
		public int Action
		{
			set
			{
				ErrorCode = TWCC_SUCCESS;
				try
				{
					switch (value)
					{
						case 1: SelectSource(); break;
						case 2: Acquire(); break;
						case 4:
							Clipboard.SetImage(Scan());
							Done?.Invoke(this, new _DBiTwainEvents_DoneEvent(0));
							break;
						case 5: Batch(); break;
					}
				}
				catch (Exception e) when (e is IOException || e is UnauthorizedAccessException || e is System.Runtime.InteropServices.ExternalException)
				{
					// A page that cannot be written (no such folder, no access) ends the scan with an error.
					ErrorCode = TWCC_BUMMER;
					TwError?.Invoke(this, new _DBiTwainEvents_TwErrorEvent("Scanning failed:\n" + e.Message));
				}
			}
		}

		void SelectSource()
		{
			using (var dialog = new Form { Text = "Select Source", Width = 260, Height = 180, FormBorderStyle = FormBorderStyle.FixedDialog })
			{
				var list = new ListBox { Dock = DockStyle.Top, Height = 90 };
				list.Items.AddRange(Sources);
				list.SelectedItem = current;
				var ok = new Button { Text = "Select", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
				dialog.Controls.Add(list);
				dialog.Controls.Add(ok);
				dialog.AcceptButton = ok;
				if (dialog.ShowDialog() == DialogResult.OK && list.SelectedItem != null && (string)list.SelectedItem != current)
				{
					current = (string)list.SelectedItem;
					ResetSource();
				}
			}
		}

		/// <summary>The page as the scanner would give it: the scan area at the resolution, in the pixel type.</summary>
		public Bitmap Scan()
		{
			double perInch = UnitsPerInch();
			int width = Math.Max(1, (int)Math.Round((right - left) / perInch * caps[0x1118].Current));
			int height = Math.Max(1, (int)Math.Round((bottom - top) / perInch * caps[0x1119].Current));
			var page = new Bitmap(width, height, PixelFormat.Format24bppRgb);
			page.SetResolution((float)caps[0x1118].Current, (float)caps[0x1119].Current);
			string picture = Environment.GetEnvironmentVariable("VIRTUAL_SCANNER_IMAGE");
			using (var g = Graphics.FromImage(page))
			{
				g.Clear(Color.White);
				if (!string.IsNullOrEmpty(picture) && File.Exists(picture))
				{
					using (var stream = File.OpenRead(picture))
					using (var source = Image.FromStream(stream))
					{
						// The picture stands for a whole page of the scanner's physical size.
						float sx = source.Width / (float)caps[0x1111].Current, sy = source.Height / (float)caps[0x1112].Current;
						var from = new RectangleF((float)(left / perInch * sx), (float)(top / perInch * sy), (float)((right - left) / perInch * sx), (float)((bottom - top) / perInch * sy));
						// By corner points: libgdiplus drops the scaling of a destination rectangle when one axis is 1:1.
						g.DrawImage(source, new[] { new PointF(0, 0), new PointF(width, 0), new PointF(0, height) }, from, GraphicsUnit.Pixel);
					}
				}
				else
				{
					g.DrawRectangle(Pens.Black, 0, 0, width - 1, height - 1);
					g.DrawString(current, SystemFonts.DefaultFont, Brushes.Black, 4, 4);
					g.FillEllipse(Brushes.Red, width / 4, height / 4, width / 2, height / 2);
				}
			}
			switch ((int)caps[0x0101].Current)
			{
				case 0: return Pixels.Threshold(page, 128);
				case 1: return Pixels.GreyImage(Pixels.Grey(page), Dibs.Dpi(page).Width, Dibs.Dpi(page).Height);
				default: return page;
			}
		}

		double UnitsPerInch()
		{
			switch ((int)caps[0x0102].Current)
			{
				case 1: return 2.54;
				case 2: return 6;
				case 3: return 72;
				case 4: return 1440;
				case 5: return caps[0x1118].Current;
				default: return 1;
			}
		}

		void Acquire()
		{
			if (string.IsNullOrEmpty(FileAcquire))
			{
				Done?.Invoke(this, new _DBiTwainEvents_DoneEvent(Dibs.Add(Scan())));
				return;
			}
			var scanned = new List<Bitmap>();
			for (int i = 0; i < pages; i++)
			{
				if (i > 0 && caps[0x1002].Current == 0)
					break;
				scanned.Add(Scan());
			}
			Write(scanned, FileAcquire, multiPage);
			Done?.Invoke(this, new _DBiTwainEvents_DoneEvent(0));
		}

		void Batch()
		{
			var scanned = new List<Bitmap>();
			for (int i = 0; i < BatchScanImageCount; i++)
			{
				var page = Scan();
				scanned.Add(page);
				BatchPageDone?.Invoke(this, new _DBiTwainEvents_BatchPageDoneEvent(Dibs.Add((Bitmap)page.Clone())));
			}
			Write(scanned, FileAcquire, MultiPage);
			FeederIsEmpty?.Invoke(this, EventArgs.Empty);
		}

		/// <summary>Writes the pages in the current file format: one file, or one file a page (name1.ext, name2.ext, ...).</summary>
		void Write(List<Bitmap> scanned, string file, bool asOne)
		{
			int format = (int)caps[0x110C].Current;
			if (Path.GetExtension(file).Equals(".tif", StringComparison.OrdinalIgnoreCase) && format != 6)
				format = 0;
			if (scanned.Count > 1 && (asOne || format == 6))
			{
				TiffPages.Write(file, scanned, Code());
				return;
			}
			for (int i = 0; i < scanned.Count; i++)
			{
				string name = scanned.Count == 1 ? file : Path.Combine(Path.GetDirectoryName(file), Path.GetFileNameWithoutExtension(file) + (i + 1) + Path.GetExtension(file));
				if (format == 0 || format == 6)
					TiffPages.Write(name, new List<Bitmap> { scanned[i] }, Code());
				else
					using (var stream = File.Create(name))
						scanned[i].Save(stream, format == 4 ? ImageFormat.Jpeg : format == 7 ? ImageFormat.Png : ImageFormat.Bmp);
			}
		}

		/// <summary>The batch compression (TWCP_ value) as the TIFF writer's code.</summary>
		int Code() { return compression == 1 ? 202 : compression == 2 ? 206 : compression == 5 ? 208 : 201; }

		public void SetAcquirePages(int count, bool multi) { pages = Math.Max(1, count); multiPage = multi; ErrorCode = TWCC_SUCCESS; }
		public void SetBatchScanImageCompression(short value) { compression = value; }
		public short GetScanMode() { return (short)compression; }
		public void SetKeepTwainScanDialogOpen(bool keep) { }

		public int SetScanArea(float l, float t, float r, float b)
		{
			double perInch = UnitsPerInch();
			if (l < 0 || t < 0 || r <= l || b <= t || r / perInch > caps[0x1111].Current + 1e-3 || b / perInch > caps[0x1112].Current + 1e-3)
				return ErrorCode = TWCC_BADVALUE;
			left = l; top = t; right = r; bottom = b;
			return ErrorCode = TWCC_SUCCESS;
		}

		public long GetScanArea()
		{
			ErrorCode = TWCC_SUCCESS;
			return Keep(new Values { Items = new double[] { left, top, right, bottom } });
		}

		public float GetScanAreaCoord(long handle, int index) { return handles.TryGetValue(handle, out Values v) ? (float)v.Items[index] : 0; }

		long Keep(Values v)
		{
			handles[nextHandle] = v;
			return nextHandle++;
		}

		public void ReleaseData(long handle)
		{
			if (!handles.Remove(handle))
				Dibs.Drop(handle);
		}

		public bool GetFeederEnabled() { ErrorCode = TWCC_SUCCESS; return caps[0x1002].Current != 0; }
		public int SetFeederEnable(bool enable) { return SetCapabilityOneNumValue(0x1002, MSG_SET, enable ? 1 : 0); }
		public bool IsFeederLoaded() { ErrorCode = TWCC_SUCCESS; return caps[0x1003].Current != 0; }

		public string GetNameOfCapability(int id) { return CapNames.TryGetValue(id, out string n) ? n : ""; }
		public int GetIDOfCapability(string name) { return CapNames.FirstOrDefault(p => p.Value == name).Key; }
		public int GetTypeOfCapability(int id) { return Find(id, MSG_GET)?.Type ?? -1; }
		public int GetContainerOfCapability(int id, int operation) { return Find(id, operation)?.Container ?? 0; }
		public bool IsAvailableOperation(int id, int operation) { return Find(id, operation == 1 ? MSG_SET : MSG_GET) != null; }

		public string GetTextOfCapValue(int id, int value)
		{
			string text = "";
			if (caps.TryGetValue(id, out Cap cap) && cap.Names != null)
				cap.Names.TryGetValue(value, out text);
			return text ?? "";
		}

		public string GetCapabilityOneValue(int id, int operation)
		{
			var cap = Find(id, operation);
			if (cap == null)
				return "";
			if (cap.Container == ARRAY || (cap.Container == RANGE && operation == MSG_GET))
			{
				ErrorCode = TWCC_CAPBADOPERATION;
				return "";
			}
			if (cap.Text != null)
				return operation == MSG_GETDEFAULT ? cap.TextDefault : cap.Text;
			return (operation == MSG_GETDEFAULT ? cap.Default : cap.Current).ToString(System.Globalization.CultureInfo.InvariantCulture);
		}

		long Container(int id, int operation, int container)
		{
			var cap = Find(id, operation);
			if (cap == null)
				return 0;
			if (cap.Container != container)
			{
				ErrorCode = TWCC_CAPBADOPERATION;
				return 0;
			}
			return Keep(new Values { Cap = cap, Items = cap.Items, Current = cap.Current, Default = cap.Default, Min = cap.Min, Max = cap.Max, Step = cap.Step });
		}

		public long GetCapabilityEnum(int id, int operation) { return Container(id, operation, ENUMERATION); }
		public long GetCapabilityArray(int id, int operation) { return Container(id, operation, ARRAY); }
		public long GetCapabilityRange(int id, int operation) { return Container(id, operation, RANGE); }

		Values Of(long handle) { return handles.TryGetValue(handle, out Values v) ? v : new Values { Items = new double[0] }; }
		public int GetNumOfItemsInArray(long handle) { return Of(handle).Items.Length; }
		public int GetNumOfItemsInEnum(long handle) { return Of(handle).Items.Length; }
		public double GetItemFromArray(long handle, int index) { return Of(handle).Items[index]; }
		public double GetItemFromEnum(long handle, int index) { return Of(handle).Items[index]; }
		public double GetCurrentValueFromEnum(long handle) { return Of(handle).Current; }
		public double GetDefaultValueFromEnum(long handle) { return Of(handle).Default; }
		public double GetMinValueFromRange(long handle) { return Of(handle).Min; }
		public double GetMaxValueFromRange(long handle) { return Of(handle).Max; }
		public double GetStepValueFromRange(long handle) { return Of(handle).Step; }
		public double GetCurrentValueFromRange(long handle) { return Of(handle).Current; }
		public double GetDefaultValueFromRange(long handle) { return Of(handle).Default; }

		/// <summary>MSG_SET sets the current value, which must be one the container allows; MSG_RESET brings back the default.</summary>
		public int SetCapabilityOneNumValue(int id, int operation, float value)
		{
			var cap = Find(id, operation);
			if (cap == null)
				return ErrorCode;
			if (operation == MSG_RESET)
			{
				cap.Current = cap.Default;
				cap.Text = cap.TextDefault;
				return ErrorCode;
			}
			bool allowed = cap.Text == null && (cap.Container == ENUMERATION ? cap.Items.Contains(value)
				: cap.Container == RANGE ? value >= cap.Min && value <= cap.Max
				: cap.Type != TW_BOOL || value == 0 || value == 1);
			if (!allowed)
				return ErrorCode = TWCC_BADVALUE;
			cap.Current = value;
			return ErrorCode;
		}

		public int SetCapabilityOneStrValue(int id, int operation, string value)
		{
			var cap = Find(id, operation);
			if (cap == null)
				return ErrorCode;
			if (cap.Text == null)
				return ErrorCode = TWCC_BADVALUE;
			cap.Text = value;
			return ErrorCode;
		}

		public string GetErrorString(int code)
		{
			switch (code)
			{
				case TWCC_SUCCESS: return "Success";
				case TWCC_BUMMER: return "Failure due to unknown causes";
				case TWCC_NODS: return "No data source";
				case TWCC_BADCAP: return "Unknown capability";
				case TWCC_BADVALUE: return "Illegal value";
				case TWCC_CAPBADOPERATION: return "Operation not supported by capability";
				default: return "Error " + code;
			}
		}
	}
}
