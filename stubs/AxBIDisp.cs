// Stand-in for the imaging SDK's display control (AxBIDISPLib.AxBIDisp) and its enums
// (BIDISPLib): a plain control that paints the image of hDib with System.Drawing, in the scale
// modes, zoom, magnifier, rulers and inversion the programs set, with crop and cut by mouse and
// an undo list of replaced images. It is not an ActiveX host; it keeps OcxState for the designer.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Stubs;

namespace BIDISPLib
{
	public enum enumScaleMode { DISPLAY_NORMAL = 0, DISPLAY_WINDOW = 1, DISPLAY_WIDTH = 2, DISPLAY_DPI = 3 }
	public enum enumAlignment { DISPLAY_NONE = 0, DISPLAY_CENTER = 1 }
	public enum enumMousePointer { DISPLAY_DEFAULT = 0, DISPLAY_CROSSHAIR = 1, DISPLAY_ZOOM = 2 }
	public enum enumRulers { DISPLAY_NO_RULERS = 0, DISPLAY_RULERS_BOTH = 3 }
	public enum enumCompressionModes { COMPRESSION_NONE = 201, COMPRESSION_GROUP3 = 206, COMPRESSION_GROUP4 = 208 }
}

namespace AxBIDISPLib
{
	using BIDISPLib;

	public class _DBIDispEvents_KeyDownEvent { public short keyCode, shift; }
	public class _DBIDispEvents_KeyPressEvent { public short keyAscii; }
	public class _DBIDispEvents_KeyUpEvent { public short keyCode, shift; }
	public class _DBIDispEvents_MouseDownEvent { public short button, shift; public int x, y; }
	public class _DBIDispEvents_MouseMoveEvent { public short button, shift; public int x, y; }
	public class _DBIDispEvents_MouseUpEvent { public short button, shift; public int x, y; }
	public class _DBIDispEvents_CropEvent { public int hDib; }
	public class _DBIDispEvents_CuttingEvent { public int hDib1, hDib2; }
	public delegate void _DBIDispEvents_KeyDownEventHandler(object sender, _DBIDispEvents_KeyDownEvent e);
	public delegate void _DBIDispEvents_KeyPressEventHandler(object sender, _DBIDispEvents_KeyPressEvent e);
	public delegate void _DBIDispEvents_KeyUpEventHandler(object sender, _DBIDispEvents_KeyUpEvent e);
	public delegate void _DBIDispEvents_MouseDownEventHandler(object sender, _DBIDispEvents_MouseDownEvent e);
	public delegate void _DBIDispEvents_MouseMoveEventHandler(object sender, _DBIDispEvents_MouseMoveEvent e);
	public delegate void _DBIDispEvents_MouseUpEventHandler(object sender, _DBIDispEvents_MouseUpEvent e);
	public delegate void _DBIDispEvents_CropEventHandler(object sender, _DBIDispEvents_CropEvent e);
	public delegate void _DBIDispEvents_CuttingEventHandler(object sender, _DBIDispEvents_CuttingEvent e);

	public class AxBIDisp : Control, ISupportInitialize
	{
		const int RulerSize = 16;
		long dib;
		int undoLevel;
		readonly List<long> undo = new List<long>();
		bool invert;
		enumRulers rulers;
		enumScaleMode scaleMode;
		enumAlignment alignment;
		Point? pressed;
		Point current;

		public AxBIDisp()
		{
			DoubleBuffered = true;
			BackColor = SystemColors.AppWorkspace;
		}

		public event _DBIDispEvents_KeyDownEventHandler KeyDownEvent;
		public event _DBIDispEvents_KeyPressEventHandler KeyPressEvent;
		public event _DBIDispEvents_KeyUpEventHandler KeyUpEvent;
		public event _DBIDispEvents_MouseDownEventHandler MouseDownEvent;
		public event _DBIDispEvents_MouseMoveEventHandler MouseMoveEvent;
		public event _DBIDispEvents_MouseUpEventHandler MouseUpEvent;
		public event _DBIDispEvents_CropEventHandler CropEvent;
		public event _DBIDispEvents_CuttingEventHandler Cutting;

		/// <summary>
		/// OcxState is only stored here. On an AxHost it carries the ActiveX control's persisted
		/// properties and applies them to the control.
		/// </summary>
		public AxHost.State OcxState { get; set; }
		/// <summary>
		/// BeginInit and EndInit do nothing here. AxHost uses them to defer setting up the ActiveX
		/// control until the designer code has run.
		/// </summary>
		public void BeginInit() { }
		public void EndInit() { }

		/// <summary>The image shown. Replacing one keeps it for UndoDIB, up to the undo level.</summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public long hDib
		{
			get { return dib; }
			set
			{
				if (value == dib)
					return;
				if (dib != 0 && undoLevel > 0)
				{
					undo.Add(dib);
					if (undo.Count > undoLevel)
						undo.RemoveAt(0);
				}
				dib = value;
				Invalidate();
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int hDib32 { get; set; }
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string FileName { get; set; }
		public enumScaleMode ScaleMode { get { return scaleMode; } set { scaleMode = value; Invalidate(); } }
		public enumAlignment Alignment { get { return alignment; } set { alignment = value; Invalidate(); } }
		public enumMousePointer MousePointer
		{
			get { return Cursor == Cursors.Cross ? enumMousePointer.DISPLAY_CROSSHAIR : Cursor == Cursors.SizeAll ? enumMousePointer.DISPLAY_ZOOM : enumMousePointer.DISPLAY_DEFAULT; }
			set { Cursor = value == enumMousePointer.DISPLAY_CROSSHAIR ? Cursors.Cross : value == enumMousePointer.DISPLAY_ZOOM ? Cursors.SizeAll : Cursors.Default; }
		}
		/// <summary>1: a click zooms in (right button: out).</summary>
		public int Zoom { get; set; }
		/// <summary>1: the area under the mouse is shown magnified.</summary>
		public int Magnify { get; set; }
		/// <summary>1: a rectangle marked with the mouse is handed on by CropEvent.</summary>
		public int Crop { get; set; }
		/// <summary>True: a line drawn with the mouse cuts the image in two (Cutting).</summary>
		public bool Cut { get; set; }
		public bool Mapping { get; set; }
		public double ZoomFactor { get; private set; } = 1;
		public enumRulers Rulers { get { return rulers; } set { rulers = value; Invalidate(); } }
		public bool Invert { get { return invert; } set { invert = value; Invalidate(); } }

		Bitmap Image { get { return Dibs.Get(dib); } }
		public int ImageWidth { get { return Image?.Width ?? 0; } }
		public int ImageHeight { get { return Image?.Height ?? 0; } }
		public int ColorDepth { get { return Dibs.Depth(Image); } }
		public int hWnd { get { return (int)Handle; } }

		/// <summary>A copy of the image, for the clipboard; setting one shows it as a new DIB.</summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Image Picture
		{
			get { return Image == null ? null : new Bitmap(Image); }
			set { hDib = value == null ? 0 : Dibs.Add(new Bitmap(value)); }
		}

		public void ZoomIn() { ZoomFactor *= 2; Invalidate(); }
		public void ZoomOut() { ZoomFactor /= 2; Invalidate(); }
		public void UpdateControl(int top, int height, int width, int left) { Invalidate(); Update(); }
		public int GetDC() { return hWnd; }
		public void ReleaseDC(int hdc) { }
		public void SetCapture() { Capture = true; }
		public void ReleaseCapture() { Capture = false; }

		/// <summary>How many replaced images are kept; 0 means failure (a level below 1).</summary>
		public int SetUndoLevel(int level)
		{
			if (level < 1)
				return 0;
			undoLevel = level;
			while (undo.Count > undoLevel)
				undo.RemoveAt(0);
			return 1;
		}

		public int GetUndoLevel() { return undoLevel; }
		public int GetUndoDibsCount() { return undo.Count; }

		/// <summary>Shows the last replaced image again.</summary>
		public bool UndoDIB(bool redraw)
		{
			if (undo.Count == 0)
				return false;
			dib = undo[undo.Count - 1];
			undo.RemoveAt(undo.Count - 1);
			if (redraw)
				Invalidate();
			return true;
		}

		/// <summary>Where the image is drawn, by the scale mode, zoom and alignment.</summary>
		public RectangleF ImageRectangle()
		{
			var image = Image;
			if (image == null)
				return RectangleF.Empty;
			int offset = rulers == enumRulers.DISPLAY_NO_RULERS ? 0 : RulerSize;
			float areaW = Math.Max(1, ClientSize.Width - offset), areaH = Math.Max(1, ClientSize.Height - offset);
			double scale;
			switch (ScaleMode)
			{
				case enumScaleMode.DISPLAY_WINDOW: scale = Math.Min(areaW / image.Width, areaH / image.Height); break;
				case enumScaleMode.DISPLAY_WIDTH: scale = areaW / image.Width; break;
				case enumScaleMode.DISPLAY_DPI: scale = 96.0 / Dibs.Dpi(image).Width; break;
				default: scale = 1; break;
			}
			scale *= ZoomFactor;
			float w = (float)(image.Width * scale), h = (float)(image.Height * scale);
			float x = offset, y = offset;
			if (Alignment == enumAlignment.DISPLAY_CENTER)
			{
				x += Math.Max(0, (areaW - w) / 2);
				y += Math.Max(0, (areaH - h) / 2);
			}
			return new RectangleF(x, y, w, h);
		}

		/// <summary>The image with every colour turned to its opposite, as Invert paints it.</summary>
		static Bitmap Inverted(Bitmap image)
		{
			var copy = Dibs.To24(image);
			var data = copy.LockBits(new Rectangle(0, 0, copy.Width, copy.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb);
			var bytes = new byte[data.Stride * copy.Height];
			System.Runtime.InteropServices.Marshal.Copy(data.Scan0, bytes, 0, bytes.Length);
			for (int i = 0; i < bytes.Length; i++)
				bytes[i] = (byte)~bytes[i];
			System.Runtime.InteropServices.Marshal.Copy(bytes, 0, data.Scan0, bytes.Length);
			copy.UnlockBits(data);
			return copy;
		}

		Point ToImage(Point p)
		{
			var r = ImageRectangle();
			if (r.Width <= 0 || r.Height <= 0)
				return Point.Empty;
			int x = (int)((p.X - r.X) * ImageWidth / r.Width), y = (int)((p.Y - r.Y) * ImageHeight / r.Height);
			return new Point(Math.Max(0, Math.Min(ImageWidth, x)), Math.Max(0, Math.Min(ImageHeight, y)));
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			var image = Image;
			if (image == null)
				return;
			var r = ImageRectangle();
			using (var shown = invert ? Inverted(image) : null)
				e.Graphics.DrawImage(shown ?? image, Rectangle.Round(r));
			if (rulers != enumRulers.DISPLAY_NO_RULERS)
			{
				e.Graphics.FillRectangle(Brushes.White, 0, 0, ClientSize.Width, RulerSize);
				e.Graphics.FillRectangle(Brushes.White, 0, 0, RulerSize, ClientSize.Height);
				float step = r.Width / ImageWidth * Dibs.Dpi(image).Width / 4;
				for (int i = 0; step > 1 && r.X + i * step < ClientSize.Width; i++)
					e.Graphics.DrawLine(Pens.Black, r.X + i * step, RulerSize, r.X + i * step, i % 4 == 0 ? 0 : RulerSize / 2);
				for (int i = 0; step > 1 && r.Y + i * step < ClientSize.Height; i++)
					e.Graphics.DrawLine(Pens.Black, RulerSize, r.Y + i * step, i % 4 == 0 ? 0 : RulerSize / 2, r.Y + i * step);
			}
			if (Magnify == 1 && ClientRectangle.Contains(current))
			{
				var p = ToImage(current);
				var lens = new Rectangle(current.X - 50, current.Y - 50, 100, 100);
				e.Graphics.DrawImage(image, lens, new Rectangle(p.X - 12, p.Y - 12, 25, 25), GraphicsUnit.Pixel);
				e.Graphics.DrawRectangle(Pens.Black, lens);
			}
			if (pressed.HasValue && Crop != 0)
				e.Graphics.DrawRectangle(Pens.Red, Rectangle.FromLTRB(Math.Min(pressed.Value.X, current.X), Math.Min(pressed.Value.Y, current.Y), Math.Max(pressed.Value.X, current.X), Math.Max(pressed.Value.Y, current.Y)));
			else if (pressed.HasValue && Cut)
				e.Graphics.DrawLine(Pens.Red, pressed.Value, current);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			pressed = e.Location;
			current = e.Location;
			MouseDownEvent?.Invoke(this, new _DBIDispEvents_MouseDownEvent { button = Button(e), x = e.X, y = e.Y });
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			current = e.Location;
			if (pressed.HasValue || Magnify == 1)
				Invalidate();
			MouseMoveEvent?.Invoke(this, new _DBIDispEvents_MouseMoveEvent { button = Button(e), x = e.X, y = e.Y });
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			current = e.Location;
			var start = pressed ?? e.Location;
			pressed = null;
			if (Zoom == 1)
			{
				if (e.Button == MouseButtons.Right) ZoomOut(); else ZoomIn();
			}
			else if (Crop != 0 && Image != null)
			{
				Point a = ToImage(start), b = ToImage(e.Location);
				var region = Rectangle.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y));
				CropEvent?.Invoke(this, new _DBIDispEvents_CropEvent { hDib = Piece(region) });
			}
			else if (Cut && Image != null)
			{
				Point a = ToImage(start), b = ToImage(e.Location);
				Rectangle first, second;
				if (Math.Abs(b.X - a.X) >= Math.Abs(b.Y - a.Y))
				{
					int y = (a.Y + b.Y) / 2;
					first = new Rectangle(0, 0, ImageWidth, y);
					second = new Rectangle(0, y, ImageWidth, ImageHeight - y);
				}
				else
				{
					int x = (a.X + b.X) / 2;
					first = new Rectangle(0, 0, x, ImageHeight);
					second = new Rectangle(x, 0, ImageWidth - x, ImageHeight);
				}
				Cutting?.Invoke(this, new _DBIDispEvents_CuttingEvent { hDib1 = Piece(first), hDib2 = Piece(second) });
			}
			MouseUpEvent?.Invoke(this, new _DBIDispEvents_MouseUpEvent { button = Button(e), x = e.X, y = e.Y });
			Invalidate();
		}

		/// <summary>A new DIB of that region of the image, in its pixel format; 0 for an empty one.</summary>
		int Piece(Rectangle region)
		{
			if (region.Width <= 0 || region.Height <= 0)
				return 0;
			return Dibs.Add(Image.Clone(region, Image.PixelFormat));
		}

		public event EventHandler DblClick;

		protected override void OnDoubleClick(EventArgs e)
		{
			base.OnDoubleClick(e);
			DblClick?.Invoke(this, e);
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			KeyDownEvent?.Invoke(this, new _DBIDispEvents_KeyDownEvent { keyCode = (short)e.KeyCode, shift = (short)((int)e.Modifiers >> 16) });
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			base.OnKeyPress(e);
			KeyPressEvent?.Invoke(this, new _DBIDispEvents_KeyPressEvent { keyAscii = (short)e.KeyChar });
		}

		protected override void OnKeyUp(KeyEventArgs e)
		{
			base.OnKeyUp(e);
			KeyUpEvent?.Invoke(this, new _DBIDispEvents_KeyUpEvent { keyCode = (short)e.KeyCode, shift = (short)((int)e.Modifiers >> 16) });
		}

		static short Button(MouseEventArgs e)
		{
			return (short)(e.Button == MouseButtons.Left ? 1 : e.Button == MouseButtons.Right ? 2 : e.Button == MouseButtons.Middle ? 4 : 0);
		}
	}
}
